Imports System.Threading
Imports PellaZo.DCSearch
Imports System.Net.Mail
Imports ZalreRio.ucZalreRio
Imports ZalreRio.NorvivexConstStrings
Imports System.Drawing.Imaging
Imports NorbeTro.ucOnlinePlayer
Imports System.ServiceProcess

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The recorders' database (NorvivexCo); the start sets it before the form loads.
    ''' </summary>
    Public Shared g_connectionstring As String
    Private m_db As New clsDBCommunication
    ''' <summary>
    ''' True while logged into the centralizer; m_nChangeState counts the changes (a new tree, a new login) that
    ''' Timer2 has still to ask the recorders' states for.
    ''' </summary>
    Private m_bConnected As Boolean
    Private m_OnlinePlayChannel As Channel
    ''' <summary>
    ''' The OutputFileType of the file-type lists' items: Wave (A-law 8000 Hz), Wave(24) and mp3.
    ''' </summary>
    Private Shared ReadOnly m_arFileTypes() As Integer = {1, 3, 6}

#Region "Start and end"
    ''' <summary>
    ''' Creates the shared objects before any handler can use them: the recorder list, the two lists
    ''' of shown channels, the pens and the random source. It then hides all panels, connects the
    ''' centralizer control and starts both background workers. The tree is built later, in
    ''' bw_RunWorkerCompleted, and the login is reported through OnConntionStateChanged. Timer2
    ''' waits until it is connected and bw is idle, so the centralizer is asked for states only
    ''' after the tree exists.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        this = Me
        g_main = Me
        arRecorder = New CRecorders
        chShowSignalingmgr = New CChannels
        chShowDCmgr = New CChannels
        m_colors = New System.Collections.ObjectModel.Collection(Of Pen)
        ' NextColor hands out these six colours in this order before it falls back to random ones.
        For Each c As Color In {Color.Blue, Color.Red, Color.Green, Color.DarkOrange, Color.Purple, Color.Brown}
            m_colors.Add(New Pen(c))
        Next
        ' The random source is used by NextColor once the six pens are used up.
        r = New Random
        ' The column of OfflineChannel that each check box of a card and of a channel sets.
        chkFaxDetect.Tag = "FaxDetection" : chkchFaxDetection.Tag = "FaxDetection"
        chkFaxDecode.Tag = "FaxDecoding" : chkchFaxDecoding.Tag = "FaxDecoding"
        chkSlienceDetection.Tag = "SlienceDetection" : chkchSlienceDetection.Tag = "SlienceDetection"
        chkDeleteStar.Tag = "DeleteStars" : chkchDeletestars.Tag = "DeleteStars"
        chkMDC.Tag = "MdcDetection" : chkchMdcDetection.Tag = "MdcDetection"
        ' The disconnect watch has no card-level box; chkChannel_Click also sends this one to the
        ' recorder through SetDisWatcher.
        chkchCheckDisConnected.Tag = "CheckDisConnected"
        ' When this is True, bw_RunWorkerCompleted adds every card, active or not;
        ' btnShowChannels_Click changes it.
        m_ShowAllChannels = True
        ' Passing Nothing hides all nine panels until a recorder, card or channel is selected.
        ShowPanels(Nothing)
        UcZalreRio1.prt = Me
        UcZalreRio1.ServerName = My.Settings.CentralizerServer
        ' Setting IsConnected to True starts the login; its outcome arrives in
        ' UcZalreRio1_OnConntionStateChanged.
        UcZalreRio1.IsConnected = True
        ' Fills the three tables on a worker thread; the tree is built from them when the worker
        ' completes.
        bw.RunWorkerAsync()
        ' This loop runs until FormClosing cancels it.
        bwServiceStatus.RunWorkerAsync()
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' The timers are stopped first, so no tick sends a command while the streams and the
        ' connection are being closed.
        Timer1.Stop()
        Timer2.Stop()
        ' CancelAsync only sets CancellationPending; the status loop checks it every 50 ms and
        ' then ends.
        bwServiceStatus.CancelAsync()
        UcOnlinePlayer1.StopOnlinePlay()
        StopAllShowsignals()
        StopAllShowdcs()
        ' The HDLC window may never have been opened, or may have no client, so both are checked
        ' before its connection is closed.
        If m_ViewHDLC IsNot Nothing AndAlso m_ViewHDLC.m_Client IsNot Nothing Then m_ViewHDLC.m_Client.EnableConnection(False) = False
        UcZalreRio1.IsConnected = False
    End Sub

    ''' <summary>
    ''' The tables are filled in the order servers, cards, channels. An exception here is not
    ''' caught: it reaches bw_RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        OfflineRecordServersTableAdapter.Fill(NorvivexCoDataSet.OfflineRecordServers)
        OfflineCardTableAdapter.Fill(NorvivexCoDataSet.OfflineCard)
        OfflineChannelTableAdapter.Fill(NorvivexCoDataSet.OfflineChannel)
    End Sub

    ''' <summary>
    ''' Builds the tree: each recorder, its cards (all of them, or the active ones) and their channels in ChannelNum
    ''' order, then Channel Zero and Channel 16. Their states come from the centralizer.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        ' On a failed load the old tree stays as it was, and the error is only logged.
        If e.Error IsNot Nothing Then
            AddLog("Database: " & e.Error.Message)
            Return
        End If
        ' All streams are stopped before the tree is rebuilt, since the lists and clients refer to
        ' Channel controls that are about to be disposed.
        UcOnlinePlayer1.StopOnlinePlay()
        StopAllShowsignals()
        StopAllShowdcs()
        For Each rec As Recorder In arRecorder
            pnlRecorders.Controls.Remove(rec)
            rec.Dispose()
        Next
        arRecorder.Clear()
        ' The selection is cleared so that no handler acts on a disposed recorder, card or
        ' channel; hiding the panels matches this.
        _ActiveRecorder = Nothing
        _ActiveCard = Nothing
        selchannel = Nothing
        ShowPanels(Nothing)
        For Each rs As NorvivexCoDataSet.OfflineRecordServersRow In NorvivexCoDataSet.OfflineRecordServers
            Dim rec As New Recorder
            rec.info = rs
            rec.txtServerName.Text = rs.ServerName
            rec.Dock = DockStyle.Top
            rec.State = enmTHWObjects.Server
            For Each cd As NorvivexCoDataSet.OfflineCardRow In NorvivexCoDataSet.OfflineCard
                ' Skips the cards of other servers. When only active cards are shown, it also
                ' skips a card whose iActive is False. For example, with m_ShowAllChannels False,
                ' an inactive card of this server is left out.
                If cd.RecordServerID <> rs.ServerID OrElse Not (m_ShowAllChannels OrElse cd.iActive) Then Continue For
                Dim card As New Card
                card.CardId = cd.CardID
                card.lblCardNum.Text = "Card " & cd.CardNum
                card.Recorder = rec
                ' n counts only this card's rows, from 0, in the order the OfflineChannel table
                ' holds them. It is passed to AddChannel as the channel's position on the card.
                Dim n As Integer = 0
                For Each ch As NorvivexCoDataSet.OfflineChannelRow In NorvivexCoDataSet.OfflineChannel
                    If ch.CardID <> cd.CardID Then Continue For
                    card.AddChannel(ch, , n)
                    n += 1
                Next
                card.CheckCtrlChannels()
                card.Expand = True
                rec.AddCard(card)
            Next
            ' OnSelect routes a click on the recorder, a card or a channel to OnSelectObject;
            ' changeSize relays out the panel when its height changes.
            AddHandler rec.OnSelect, AddressOf OnSelectObject
            AddHandler rec.changeSize, AddressOf OnChangeSize
            arRecorder.Add(rec)
            pnlRecorders.Controls.Add(rec)
            ' Docked controls are laid out in reverse z-order. Putting each new recorder at index
            ' 0 therefore places it below the ones added before, so the recorders appear top to
            ' bottom in table order.
            pnlRecorders.Controls.SetChildIndex(rec, 0)
            rec.Expand = True
        Next
        ' A new tree has no states yet; raising the count makes Timer2 ask the centralizer for
        ' them.
        m_nChangeState += 1
    End Sub

    Private Sub OnChangeSize()
        ' A recorder that expands or collapses changes its height; the other Top-docked recorders
        ' are moved by relaying out the panel.
        pnlRecorders.PerformLayout()
    End Sub
#End Region

#Region "The centralizer"
    Private Sub UcZalreRio1_OnConntionStateChanged(ByVal state As ZalreRio.ConnectionStateType, ByVal iCount As Integer) Handles UcZalreRio1.OnConntionStateChanged
        ' Only a change into Connected raises m_nChangeState. Any other state just clears
        ' m_bConnected, which stops Timer2 from sending.
        m_bConnected = (state = ZalreRio.ConnectionStateType.Connected)
        If m_bConnected Then m_nChangeState += 1
        ' Shows the state's name with the count the control passes, for example "Connected(3)".
        statuspic.Text = state.ToString & "(" & iCount & ")"
        statuspic.Image = If(m_bConnected, My.Resources.Check_16x16, My.Resources.process_16x16)
    End Sub

    ''' <summary>
    ''' Brings the centralizer's news to the tree: a recorder's cards (the CARDS reply), a card's news, and the events
    ''' of its channels.
    ''' </summary>
    Private Sub UcZalreRio1_OnEvent(ByVal eventType As ZalreRio.EventType, ByVal ServerName As String, ByVal nCardNum As Short, ByVal nChannelNum As Short, ByVal ChannelName As String, ByVal sInfo As String, ByVal sAdditionalInfo As String, ByVal sOthers As String) Handles UcZalreRio1.OnEvent
        ' The lookups below receive the recorder's name upper-cased with spaces removed; for
        ' example, "Rec 1" becomes "REC1".
        Dim sName As String = ServerName.ToUpper.Replace(" ", "")
        Select Case eventType
            ' Resets each recorder's state with (Nothing, -1); DisConnectARecorder does the same
            ' for one recorder.
            Case ZalreRio.EventType.DestroyAll
                For Each rec As Recorder In arRecorder
                    rec.RefreshState(Nothing, -1)
                Next
            Case ZalreRio.EventType.DisConnectARecorder
                ' A name that is not in the tree is ignored, so events from recorders the database
                ' lacks change nothing.
                If arRecorder.Contains(sName) Then arRecorder(sName).RefreshState(Nothing, -1)
            Case ZalreRio.EventType.RefreshServerState, ZalreRio.EventType.ConnectRecorder
                ' A negative card number means the event is about the recorder itself. Otherwise
                ' it refreshes one card, with channel -1 standing for no particular channel.
                If nCardNum < 0 Then
                    arRecorder.RefreshItem(sName, sInfo)
                Else
                    arRecorder.RefreshChannelItem(sName, nCardNum, -1, eventType)
                End If
            Case ZalreRio.EventType.DetachCard
                arRecorder.RefreshChannelItem(sName, nCardNum, -1, eventType)
            ' Channel events carry the channel number and sInfo down to RefreshChannelItem. Event
            ' types not listed in this Select are ignored.
            Case ZalreRio.EventType.OffHook, ZalreRio.EventType.OnHook, ZalreRio.EventType.StartSave, ZalreRio.EventType.StopSave,
                 ZalreRio.EventType.SaveModechanged, ZalreRio.EventType.HookLevelChanged,
                 ZalreRio.EventType.StartOnlinePlay, ZalreRio.EventType.StopOnlinePlay
                arRecorder.RefreshChannelItem(sName, nCardNum, nChannelNum, eventType, sInfo)
        End Select
    End Sub

    Private Sub UcZalreRio1_OnMessage(ByVal msgType As ZalreRio.enmMsgType, ByVal sMsg As String) Handles UcZalreRio1.OnMessage
        ' Line feeds are removed and carriage returns become " | ", so a multi-line message fits
        ' on one log line; for example, "A" & vbCrLf & "B" becomes "A | B".
        AddLog(msgType.ToString & ": " & sMsg.Replace(vbLf, "").Replace(vbCr, " | "))
    End Sub

    Private Sub AddLog(ByVal sMsg As String)
        lvlLogs.Items.Add(Now.ToString("HH:mm:ss") & "  " & sMsg)
        ' Keeps at most 1000 lines: each line past that drops the oldest one.
        If lvlLogs.Items.Count > 1000 Then lvlLogs.Items.RemoveAt(0)
    End Sub

    ''' <summary>
    ''' Shows the state of the selected channel: recording (stop or start saving) and online listening.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        ' Only the selected channel's two buttons are kept up to date; with no channel selected,
        ' nothing changes.
        If selchannel Is Nothing Then Return
        ' A channel counts as recording when the name of its state contains "RECORD", in any case.
        ' picStartSave_Click uses the same test to choose its command.
        Dim bRecording As Boolean = selchannel.State.ToString.ToUpper.Contains("RECORD")
        ' The Tag holds the last value shown, so the image is replaced only when the state
        ' changes. OnSelectObject sets the Tag to Nothing, and Equals(Nothing, False) is False, so
        ' the first tick after a new selection always redraws.
        If Not Equals(picStartSave.Tag, bRecording) Then
            picStartSave.Tag = bRecording
            ' While recording, the button shows the stop image; otherwise it shows the save image.
            picStartSave.Image = If(bRecording, My.Resources.buttonXDelete_Image, My.Resources.buttonXSave_Image)
        End If
        If Not Equals(picOnlinePlay.Tag, selchannel.OnlinePlay) Then
            picOnlinePlay.Tag = selchannel.OnlinePlay
            ' The same caching applies here, keyed on the channel's OnlinePlay flag.
            picOnlinePlay.Image = If(selchannel.OnlinePlay, ImgRecorders.Images(22), My.Resources.Voise_On)
        End If
    End Sub

    ''' <summary>
    ''' After a new tree or a new login, asks the centralizer for its recorders; each connected one is then asked
    ''' for its cards, and each card for its channels' states.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer2.Tick
        ' Waits while bw is rebuilding the tree; its completion raises the count again, so no
        ' change is lost.
        If m_bConnected AndAlso m_nChangeState > 0 AndAlso Not bw.IsBusy Then
            ' The count is reset before sending, so several changes between ticks lead to one
            ' request. For example, a new tree and a login (count 2) send a single SERVERSSTATUS?.
            m_nChangeState = 0
            UcZalreRio1.SendCommand("SERVERSSTATUS?")
        End If
    End Sub

    ''' <summary>
    ''' Connects to the centralizer again now.
    ''' </summary>
    Private Sub statuspic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles statuspic.Click
        UcZalreRio1.IsConnected = True
    End Sub
#End Region

#Region "Selection"
    Private Sub OnSelectObject(ByRef ctrl As Control)
        ' _inEdit stays True while the fields are filled in. The SelectedIndexChanged handlers
        ' check it, so showing a selection never writes the values back to the database or the
        ' recorder. Finally resets it even after an error.
        _inEdit = True
        Try
            If TypeOf ctrl Is Recorder Then
                _ActiveRecorder = CType(ctrl, Recorder)
                _ActiveCard = Nothing
                selchannel = Nothing
                Dim rs As NorvivexCoDataSet.OfflineRecordServersRow = _ActiveRecorder.info
                ' serverid is the key the recorder save methods pass to m_db, so it is set for
                ' every kind of selection.
                serverid = rs.ServerID
                txtrecname.Text = rs.ServerName
                txtUserName.Text = rs.UserName
                txtPassword.Text = rs.Password
                txtTHWPath.Text = rs.THWPath
                ' Item 0 ("unknown") is used when the row's IsActive value is Nothing, item 2 when
                ' it is 0, and item 1 for any other value.
                cmbIsActive.SelectedIndex = If(rs.Value("IsActive") Is Nothing, 0, If(rs.IsActive = 0, 2, 1))
                ' ShowActivity reads the index that was just set, so it must come after it.
                ShowActivity()
                lblObjName.Text = rs.ServerName
            ElseIf TypeOf ctrl Is Card Then
                _ActiveCard = CType(ctrl, Card)
                _ActiveRecorder = _ActiveCard.Recorder
                selchannel = Nothing
                serverid = _ActiveRecorder.info.ServerID
                ' Only channels with a database row are counted, so the channels without settings
                ' do not affect the check boxes.
                Dim rows As New List(Of NorvivexCoDataSet.OfflineChannelRow)
                For Each ch As Channel In _ActiveCard.arChannels
                    If ch.info IsNot Nothing Then rows.Add(ch.info)
                Next
                ' A box is checked when all the card's channels have it, unchecked when none has, else undecided.
                For Each chk As CheckBox In {chkFaxDetect, chkFaxDecode, chkSlienceDetection, chkDeleteStar, chkMDC}
                    ' n counts the rows whose column holds True; a null or False counts as unset.
                    ' For example, with 30 rows, 30 gives Checked, 0 gives Unchecked and 12 gives
                    ' Indeterminate. With no rows, n = 0 gives Unchecked.
                    Dim n As Integer = rows.FindAll(Function(row) Equals(row.Value(CStr(chk.Tag)), True)).Count
                    chk.CheckState = If(n = 0, CheckState.Unchecked, If(n = rows.Count, CheckState.Checked, CheckState.Indeterminate))
                Next
                Dim arTypes As List(Of Integer) = rows.ConvertAll(Function(row) row.OutputFileType).Distinct.ToList
                ' The list shows a type only when every row shares it; mixed types, no rows or a
                ' type outside m_arFileTypes leave it blank (-1).
                cmbFileType.SelectedIndex = If(arTypes.Count = 1, Array.IndexOf(m_arFileTypes, arTypes(0)), -1)
                ' The card's save mode is not read from its rows, so the list starts blank;
                ' picking any item sends that mode to the channels.
                cmbSaveMode.SelectedIndex = -1
                lblObjName.Text = _ActiveRecorder.txtServerName.Text & " - " & _ActiveCard.lblCardNum.Text
            ElseIf TypeOf ctrl Is Channel Then
                selchannel = CType(ctrl, Channel)
                _ActiveCard = selchannel.Card
                _ActiveRecorder = _ActiveCard.Recorder
                serverid = _ActiveRecorder.info.ServerID
                Dim info As NorvivexCoDataSet.OfflineChannelRow = selchannel.info
                txtchchannelname.Text = selchannel.lblChannelName.Text
                txtchcomment.Text = If(info Is Nothing, "", info.chComment)
                ' IndexOf gives -1 for a type that is not 1, 3 or 6, which leaves the list blank.
                cmbchfiletype.SelectedIndex = If(info Is Nothing, -1, Array.IndexOf(m_arFileTypes, info.OutputFileType))
                ' ncmbchsavetype holds the last mode set from this form, not a value read from the
                ' recorder.
                cmbchsavetype.SelectedIndex = selchannel.ncmbchsavetype
                For Each chk As CheckBox In {chkchFaxDetection, chkchFaxDecoding, chkchSlienceDetection, chkchDeletestars, chkchMdcDetection}
                    chk.Checked = info IsNot Nothing AndAlso Equals(info.Value(CStr(chk.Tag)), True)
                Next
                chkchCheckDisConnected.Checked = selchannel.bDisCchecking
                ' Channel Zero, Channel 16 and the channels the database lacks have no settings there.
                pnlChannelSetting.Enabled = info IsNot Nothing
                ' Clearing both Tags makes the next Timer1 tick redraw the two buttons for the new
                ' channel.
                picStartSave.Tag = Nothing
                picOnlinePlay.Tag = Nothing
                lblObjName.Text = _ActiveRecorder.txtServerName.Text & " - " & _ActiveCard.lblCardNum.Text & " - " & selchannel.lblChannelName.Text
            End If
            ' The panels are switched only after the fields are filled. An exception skips this,
            ' so the previous panels stay shown.
            ShowPanels(ctrl)
        Catch ex As Exception
            AddLog(ex.Message)
        Finally
            _inEdit = False
        End Try
    End Sub

    ''' <summary>
    ''' Shows the status, setting and command panels of the selected kind of object, none when nothing is selected.
    ''' </summary>
    Private Sub ShowPanels(ByVal ctrl As Control)
        ' TypeOf Nothing is False for each kind, so a Nothing selection hides all nine panels.
        Dim bRecorder As Boolean = TypeOf ctrl Is Recorder
        Dim bCard As Boolean = TypeOf ctrl Is Card
        Dim bChannel As Boolean = TypeOf ctrl Is Channel
        pnlRecorderStatus.Visible = bRecorder
        pnlRecorderSetting.Visible = bRecorder
        pnlRecorderCommand.Visible = bRecorder
        pnlCardStatus.Visible = bCard
        pnlCardSetting.Visible = bCard
        pnlCardCommand.Visible = bCard
        pnlChannelstatus.Visible = bChannel
        pnlChannelSetting.Visible = bChannel
        pnlChannelCommand.Visible = bChannel
    End Sub

    Private Function StreamHost() As String
        ' The channels' streams come from the recorder's address, or else from the centralizer's host.
        Dim sHost As String = _ActiveRecorder.info.ServerIP
        ' An empty ServerIP falls back to the centralizer's host. _ActiveRecorder must already be
        ' set, which every caller ensures through the selection.
        Return If(sHost.Length > 0, sHost, UcZalreRio1.ServerName)
    End Function

    Private Function ChannelNum(ByVal ch As Channel) As Integer
        If ch.info IsNot Nothing Then Return ch.info.ChannelNum
        ' A channel without a row is numbered by its 1-based position on its card; for example,
        ' the control at index 30 gets 31.
        Return ch.Card.arChannels.IndexOf(ch) + 1
    End Function

    Private Function NextColor() As Color
        ' The first six calls return the pens' colours in order. From the seventh call on, each
        ' colour gets random components from 0 to 199. Closing a view resets the counter.
        ncolcounter += 1
        If ncolcounter <= m_colors.Count Then Return m_colors(ncolcounter - 1).Color
        Return Color.FromArgb(r.Next(200), r.Next(200), r.Next(200))
    End Function

    ''' <summary>
    ''' Shows a failed save's message; True when it was saved.
    ''' </summary>
    Private Function Saved(ByVal sResult As String) As Boolean
        If sResult.Length > 0 Then MsgBox(sResult, MsgBoxStyle.Exclamation)
        ' m_db and the centralizer calls used with this return an empty string on success and a
        ' message otherwise.
        Return sResult.Length = 0
    End Function

    ''' <summary>
    ''' Offers to restart a service that reads the changed setting: now, later, or never ask again.
    ''' </summary>
    Private Sub AskRestart(ByRef frm As frmRestartService, ByRef bIgnore As Boolean, ByVal btnRestart As ToolStripMenuItem)
        ' Both arguments are ByRef, so the caller's form is kept between calls and its ignore flag
        ' can be set here. A disposed form is made again before it is shown.
        If bIgnore Then Return
        If frm Is Nothing OrElse frm.IsDisposed Then frm = New frmRestartService
        Select Case frm.ShowDialog(Me)
            Case DialogResult.OK
                ' OK clicks the service's restart item, which goes through btnService_Click like a
                ' user's click. Abort stops any further asking; other results do nothing.
                btnRestart.PerformClick()
            Case DialogResult.Abort
                bIgnore = True
        End Select
    End Sub
#End Region

#Region "Recorder"
    Private Function RenameRecorder(ByVal sName As String) As String
        ' The database is changed first. The tree is changed only when that succeeds and the name
        ' actually differs.
        Dim sResult As String = m_db.RenameRecorder(serverid, sName)
        If sResult.Length = 0 AndAlso _ActiveRecorder.txtServerName.Text <> sName Then
            ' CRecorders keys a recorder by its name when it is added.
            arRecorder.Remove(_ActiveRecorder)
            _ActiveRecorder.txtServerName.Text = sName
            _ActiveRecorder.info.ServerName = sName
            arRecorder.Add(_ActiveRecorder)
            lblObjName.Text = sName
        End If
        Return sResult
    End Function

    Private Sub btnRecSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecSave.Click
        If _ActiveRecorder Is Nothing Then Return
        ' The four saves run in this order and stop at the first failure: earlier ones stay saved
        ' and later ones are not sent. Each row field is updated only after its own save succeeds.
        If Not Saved(RenameRecorder(txtrecname.Text)) Then Return
        If Not Saved(m_db.SetRecorderUserName(serverid, txtUserName.Text)) Then Return
        _ActiveRecorder.info.UserName = txtUserName.Text
        If Not Saved(m_db.SetRecorderPassword(serverid, txtPassword.Text)) Then Return
        _ActiveRecorder.info.Password = txtPassword.Text
        If Not Saved(m_db.ChangeRecorderPath(serverid, txtTHWPath.Text)) Then Return
        _ActiveRecorder.info.THWPath = txtTHWPath.Text
        ' Offered only when all four saves succeed.
        AskRestart(m_ArchiveRestartForm, m_bArchiveRestartIgnore, btnRestartArchiveServer)
    End Sub

    Private Sub txtrecname_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtrecname.KeyDown
        ' Enter saves only the name; the other fields keep their own Enter handlers.
        If e.KeyCode = Keys.Enter AndAlso _ActiveRecorder IsNot Nothing Then Saved(RenameRecorder(txtrecname.Text))
    End Sub

    Private Sub txtUserName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtUserName.KeyDown
        If e.KeyCode <> Keys.Enter OrElse _ActiveRecorder Is Nothing Then Return
        If Saved(m_db.SetRecorderUserName(serverid, txtUserName.Text)) Then _ActiveRecorder.info.UserName = txtUserName.Text
    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode <> Keys.Enter OrElse _ActiveRecorder Is Nothing Then Return
        If Saved(m_db.SetRecorderPassword(serverid, txtPassword.Text)) Then _ActiveRecorder.info.Password = txtPassword.Text
    End Sub

    Private Sub txtTHWPath_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtTHWPath.KeyDown
        If e.KeyCode <> Keys.Enter OrElse _ActiveRecorder Is Nothing Then Return
        If Saved(m_db.ChangeRecorderPath(serverid, txtTHWPath.Text)) Then _ActiveRecorder.info.THWPath = txtTHWPath.Text
    End Sub

    Private Sub cmbIsActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbIsActive.SelectedIndexChanged
        ' The first item, "unknown", changes nothing.
        If _inEdit OrElse _ActiveRecorder Is Nothing OrElse cmbIsActive.SelectedIndex < 1 Then Return
        ' Item 1 stores 1 (active) and item 2 stores 0 (inactive).
        Dim n As Integer = If(cmbIsActive.SelectedIndex = 1, 1, 0)
        If Not Saved(m_db.ChangeRecorderActivition(serverid, n)) Then Return
        _ActiveRecorder.info.IsActive = n
        ShowActivity()
        AskRestart(m_ArchiveRestartForm, m_bArchiveRestartIgnore, btnRestartArchiveServer)
    End Sub

    ''' <summary>
    ''' Index 1 shows the check image and index 2 the cancel image; 0 or -1 shows the synchronize
    ''' image. Both pictures always show the same image.
    ''' </summary>
    Private Sub ShowActivity()
        Dim img As Image = My.Resources.Synchronize_16x16
        If cmbIsActive.SelectedIndex = 1 Then img = My.Resources.Check_16x16
        If cmbIsActive.SelectedIndex = 2 Then img = My.Resources.Cancel_16x16
        picIsActive.Image = img
        picIsActive2.Image = img
    End Sub

    Private Sub btnRecSetting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecSetting.Click
        If _ActiveRecorder Is Nothing Then Return
        ' The name is set before btnRefresh_Click loads the settings. Using disposes the window
        ' after the modal dialog closes.
        Using f As New frmRecorderSetting
            f.m_sRecorderName = _ActiveRecorder.txtServerName.Text
            f.btnRefresh_Click(Nothing, Nothing)
            f.ShowDialog(Me)
        End Using
    End Sub
#End Region

#Region "Card"
    Private Sub btnCardInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCardInfo.Click
        If _ActiveCard IsNot Nothing Then _ActiveCard.picInfo_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Shows the card's HDLC frames from the port its card info names ("HDLC Port: n"; below 2, none).
    ''' </summary>
    Private Sub btnViewHDLC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnViewHDLC.Click
        If _ActiveCard Is Nothing Then Return
        ' The card info text is split into lines: line feeds are removed and the text is split on
        ' carriage returns.
        Dim ar() As String = UcZalreRio1.CardInfo(_ActiveRecorder.txtServerName.Text, CStr(_ActiveCard.Cardnum)).Replace(vbLf, "").Split(vbCr)
        Dim nPort As Integer = 0
        ' The 26th line (index 25) names the port; for example, "HDLC Port: 5" gives 5. A shorter
        ' text or an unreadable number leaves 0.
        If ar.Length > 25 Then Integer.TryParse(ar(25).Replace("HDLC Port:", "").Trim, nPort)
        If nPort < 2 Then
            MsgBox("HDLC: None")
            Return
        End If
        ' One HDLC window is reused for every card; it is made again only after it has been
        ' closed.
        If m_ViewHDLC Is Nothing OrElse m_ViewHDLC.IsDisposed Then m_ViewHDLC = New frmViewHDLC
        ' The previous card's client is disconnected before a new one replaces it.
        If m_ViewHDLC.m_Client IsNot Nothing Then m_ViewHDLC.m_Client.EnableConnection(False) = False
        _dlgOnHDLC = AddressOf OnHDLC
        m_ViewHDLC.Text = "HDLC - " & _ActiveRecorder.txtServerName.Text & " " & _ActiveCard.lblCardNum.Text
        m_ViewHDLC.Show()
        ' The client reads the port given by the card info, on StreamHost, for this card's number.
        m_ViewHDLC.m_Client = New clsChannelClient(nPort, Nothing, StreamHost(), False, CStr(_ActiveCard.Cardnum), "HDLC", 0)
        m_ViewHDLC.m_Client.EnableConnection(False, 1) = True
    End Sub

    Private Sub OnHDLC(ByVal sServer As String, ByVal sMsg As String, ByVal bin() As Byte, ByVal Port As Integer)
        ' Frames that arrive after the window is closed are dropped.
        If m_ViewHDLC IsNot Nothing AndAlso Not m_ViewHDLC.IsDisposed Then m_ViewHDLC.AddFrame(sMsg, bin)
    End Sub

    ''' <summary>
    ''' Sets or clears a check box's column for all the card's channels.
    ''' </summary>
    Private Sub chkCard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkFaxDetect.Click, chkFaxDecode.Click, chkSlienceDetection.Click, chkDeleteStar.Click, chkMDC.Click
        If _ActiveCard Is Nothing Then Return
        Dim chk As CheckBox = CType(sender, CheckBox)
        ' A click sets the column for all channels, unless they all have it: then it clears it for all.
        Dim bValue As Boolean = False
        For Each ch As Channel In _ActiveCard.arChannels
            If ch.info IsNot Nothing AndAlso Not Equals(ch.info.Value(CStr(chk.Tag)), True) Then bValue = True
        Next
        ' This overrides the state the click itself toggled to, including a move out of
        ' Indeterminate.
        chk.CheckState = If(bValue, CheckState.Checked, CheckState.Unchecked)
        ' The database is updated for the whole card. The rows are changed only when that
        ' succeeds, so a later selection shows what was saved.
        If Not Saved(m_db.UpdateCardCheckBoxes(_ActiveCard.CardId, CStr(chk.Tag), bValue)) Then Return
        For Each ch As Channel In _ActiveCard.arChannels
            If ch.info IsNot Nothing Then ch.info.Value(CStr(chk.Tag)) = bValue
        Next
        AskRestart(m_OfflineRestartForm, m_bOfflineRestartIgnore, btnRestartOfflineprocess)
    End Sub

    Private Sub cmbFileType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFileType.SelectedIndexChanged
        If _inEdit OrElse _ActiveCard Is Nothing OrElse cmbFileType.SelectedIndex < 0 Then Return
        ' The list index is mapped through m_arFileTypes; for example, index 2 stores type 6.
        Dim nType As Integer = m_arFileTypes(cmbFileType.SelectedIndex)
        If Not Saved(m_db.ChangeCardFileSaveType(_ActiveCard.CardId, nType)) Then Return
        For Each ch As Channel In _ActiveCard.arChannels
            If ch.info IsNot Nothing Then ch.info.OutputFileType = nType
        Next
        AskRestart(m_OfflineRestartForm, m_bOfflineRestartIgnore, btnRestartOfflineprocess)
    End Sub

    ''' <summary>
    ''' Sends the save mode (the list's index: DefHox, Hook, Hox, none) to each of the card's channels.
    ''' </summary>
    Private Sub cmbSaveMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbSaveMode.SelectedIndexChanged
        ' The -1 that OnSelectObject sets and any change made while _inEdit is True send nothing.
        If _inEdit OrElse _ActiveCard Is Nothing OrElse cmbSaveMode.SelectedIndex < 0 Then Return
        For Each ch As Channel In _ActiveCard.arChannels
            If ch.info Is Nothing Then Continue For
            ' The mode is the list's index, sent as text; only channels with a row get it.
            Dim sResult As String = UcZalreRio1.SetSaveMode(_ActiveRecorder.txtServerName.Text, CStr(_ActiveCard.Cardnum), CStr(ch.info.ChannelNum), CStr(cmbSaveMode.SelectedIndex))
            ' The first reply without SUCCESS stops the loop; channels before it keep the new mode
            ' and later ones are not sent.
            If Not sResult.ToUpper.Contains("SUCCESS") Then
                MsgBox(ch.lblChannelName.Text & ": " & sResult)
                Return
            End If
            ch.ncmbchsavetype = cmbSaveMode.SelectedIndex
        Next
    End Sub

    ''' <summary>
    ''' "Add": signal and DC views add the channels shown next; unchecked, each shows one at a time.
    ''' </summary>
    Private Sub chkCardAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkCardAdd.Click
        ' Checking the box changes nothing. Unchecking it stops every signal and DC view, so the
        ' next one starts alone.
        If chkCardAdd.Checked Then Return
        StopAllShowsignals()
        StopAllShowdcs()
    End Sub
#End Region

#Region "Channel"
    Private Sub txtchchannelname_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtchchannelname.KeyDown
        If e.KeyCode <> Keys.Enter OrElse selchannel Is Nothing OrElse selchannel.info Is Nothing Then Return
        ' The database is renamed first; the row and the label follow only when that succeeds.
        If Not Saved(m_db.RenameChannel(selchannel.info.ChannelID, txtchchannelname.Text)) Then Return
        selchannel.info.Name = txtchchannelname.Text
        selchannel.lblChannelName.Text = txtchchannelname.Text
    End Sub

    Private Sub btnCommentSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCommentSave.Click
        If selchannel Is Nothing OrElse selchannel.info Is Nothing Then Return
        If Saved(m_db.SaveChannelComment(selchannel.info.ChannelID, txtchcomment.Text)) Then selchannel.info.chComment = txtchcomment.Text
    End Sub

    Private Sub chkChannel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkchFaxDetection.Click, chkchFaxDecoding.Click, chkchSlienceDetection.Click, chkchDeletestars.Click, chkchMdcDetection.Click, chkchCheckDisConnected.Click
        If selchannel Is Nothing OrElse selchannel.info Is Nothing Then Return
        Dim chk As CheckBox = CType(sender, CheckBox)
        ' chk.Checked already holds the new value when Click fires. The database is written first,
        ' and the row only after it succeeds.
        If Not Saved(m_db.UpdateChannelCheckBoxes(selchannel.info.ChannelID, CStr(chk.Tag), chk.Checked)) Then Return
        selchannel.info.Value(CStr(chk.Tag)) = chk.Checked
        If chk Is chkchCheckDisConnected Then
            ' The recorder watches the line for a cut.
            Dim sResult As String = UcZalreRio1.SetDisWatcher(_ActiveRecorder.txtServerName.Text, CStr(_ActiveCard.Cardnum), CStr(ChannelNum(selchannel)), If(chk.Checked, "1", "0"))
            ' bDisCchecking is True only when the box is checked and the recorder's reply contains
            ' SUCCESS; a refused request leaves it False.
            selchannel.bDisCchecking = sResult.ToUpper.Contains("SUCCESS") AndAlso chk.Checked
        End If
        AskRestart(m_OfflineRestartForm, m_bOfflineRestartIgnore, btnRestartOfflineprocess)
    End Sub

    Private Sub cmbchfiletype_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbchfiletype.SelectedIndexChanged
        If _inEdit OrElse selchannel Is Nothing OrElse selchannel.info Is Nothing OrElse cmbchfiletype.SelectedIndex < 0 Then Return
        Dim nType As Integer = m_arFileTypes(cmbchfiletype.SelectedIndex)
        If Not Saved(m_db.ChangeChannelFileSaveType(selchannel.info.ChannelID, nType)) Then Return
        selchannel.info.OutputFileType = nType
        AskRestart(m_OfflineRestartForm, m_bOfflineRestartIgnore, btnRestartOfflineprocess)
    End Sub

    Private Sub cmbchsavetype_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbchsavetype.SelectedIndexChanged
        If _inEdit OrElse selchannel Is Nothing OrElse cmbchsavetype.SelectedIndex < 0 Then Return
        ' The index is stored before the recorder replies, so it is kept even when the reply shows
        ' a message. This handler needs no row, since ChannelNum numbers channels without one.
        selchannel.ncmbchsavetype = cmbchsavetype.SelectedIndex
        Dim sResult As String = UcZalreRio1.SetSaveMode(_ActiveRecorder.txtServerName.Text, CStr(_ActiveCard.Cardnum), CStr(ChannelNum(selchannel)), CStr(cmbchsavetype.SelectedIndex))
        If Not sResult.ToUpper.Contains("SUCCESS") Then MsgBox(sResult)
    End Sub

    Private Sub btnchOnlineinfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnchOnlineinfo.Click
        If selchannel Is Nothing Then Return
        ' The recorder's text is shown as it is, titled with the selection's full name.
        MsgBox(UcZalreRio1.OnlineInfo(_ActiveRecorder.txtServerName.Text, CStr(_ActiveCard.Cardnum), CStr(ChannelNum(selchannel))), MsgBoxStyle.Information, lblObjName.Text)
    End Sub

    ''' <summary>
    ''' Starts recording the channel, or stops it when it records; the recorder's event shows the new state.
    ''' </summary>
    Private Sub picStartSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picStartSave.Click
        If selchannel Is Nothing Then Return
        ' Uses the same RECORD test as Timer1_Tick: a recording channel is sent cStopSave, any
        ' other cStartSave.
        Dim sCommand As String = If(selchannel.State.ToString.ToUpper.Contains("RECORD"), cStopSave, cStartSave)
        ' The command has the form server:command(card,channel)!. For example, server REC1, card 2
        ' and channel 5 give "REC1:" & cStartSave & "(2,5)!".
        UcZalreRio1.SendCommand(_ActiveRecorder.txtServerName.Text & ":" & sCommand & "(" & _ActiveCard.Cardnum & "," & ChannelNum(selchannel) & ")!")
    End Sub

    Private Sub btnVoxSetting_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnVoxSetting.Click
        If selchannel Is Nothing Then Return
        ' One VOX window is reused; Init points it at the selected channel each time.
        If _VoxSetting Is Nothing OrElse _VoxSetting.IsDisposed Then _VoxSetting = New frmVoxSetting
        _VoxSetting.Init(_ActiveRecorder.txtServerName.Text, CStr(_ActiveCard.Cardnum), CStr(ChannelNum(selchannel)))
        _VoxSetting.Show()
    End Sub

    ''' <summary>
    ''' Listens to the channel, or stops listening.
    ''' </summary>
    Private Sub picOnlinePlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picOnlinePlay.Click
        ' Port 0 means the channel has no stream to listen to, so the button does nothing.
        If selchannel Is Nothing OrElse selchannel.Port = 0 Then Return
        If selchannel.OnlinePlay Then
            ' The flag is not cleared here: OnStopOnlinePlay clears it for the channel that was
            ' playing.
            UcOnlinePlayer1.StopOnlinePlay()
            Return
        End If
        UcOnlinePlayer1.StartOnlinePlay(StreamHost(), selchannel.Port, _ActiveCard.Cardnum, ChannelNum(selchannel))
        ' When the player has no m_play after the start, the channel is not marked as playing.
        If UcOnlinePlayer1.m_play Is Nothing Then Return
        m_OnlinePlayChannel = selchannel
        selchannel.OnlinePlay = True
    End Sub

    Private Sub UcOnlinePlayer1_OnStopOnlinePlay(ByVal sServer As String, ByVal nCardNum As Integer, ByVal nChannelNum As Integer, ByVal iPort As Integer) Handles UcOnlinePlayer1.OnStopOnlinePlay
        ' Clears the flag of the channel that was playing, which may no longer be the selected
        ' one.
        If m_OnlinePlayChannel IsNot Nothing Then m_OnlinePlayChannel.OnlinePlay = False
        m_OnlinePlayChannel = Nothing
    End Sub

    Private Sub UcOnlinePlayer1_OnError(ByVal sError As String) Handles UcOnlinePlayer1.OnError
        AddLog("Online play: " & sError)
    End Sub

    ''' <summary>
    ''' Draws the channel's stream on the signal view: PCM for a channel, A-law for Channel Zero, and the
    ''' 16-channel stream for Channel 16.
    ''' </summary>
    Private Sub btnShowSignal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowSignal.Click
        If selchannel Is Nothing OrElse selchannel.Port = 0 Then Return
        If m_frmSignal Is Nothing OrElse m_frmSignal.IsDisposed Then m_frmSignal = New frmSignal
        ' Unless Add is checked, the earlier channels are removed first, so the view shows one
        ' channel.
        If Not chkCardAdd.Checked Then StopAllShowsignals()
        m_frmSignal.Show()
        ' A channel that is already drawn, found by its id or by its port, is not added twice.
        If chShowSignalingmgr.Contains(CStr(selchannel.channelid)) OrElse m_frmSignal.m_Purechannels.Contains(CStr(selchannel.Port)) Then Return
        ' A Channel 16 client is given the card's active-channel count; any other client is given
        ' its channel's number.
        Dim c As New clsChannelClient(selchannel.Port, Nothing, StreamHost(), selchannel.IsChannel16, CStr(_ActiveCard.Cardnum), selchannel.lblChannelName.Text,
                                      If(selchannel.IsChannel16, _ActiveCard.ActivechannelsCount, ChannelNum(selchannel)))
        c.m_bShow = True
        c.m_color = NextColor()
        c.m_nHookLevel = selchannel.hooklevel
        ' The channel keeps its client, so StopAllShowsignals can reach and destroy it.
        selchannel.ChannelClient = c
        m_frmSignal.m_Purechannels.Add(c)
        chShowSignalingmgr.Add(selchannel)
        ' The argument is True only for an ordinary channel; Channel Zero and Channel 16 pass
        ' False.
        c.EnableConnection(Not (selchannel.IsChannelZero OrElse selchannel.IsChannel16)) = True
    End Sub

    Public Sub StopAllShowsignals()
        ' Each client's signal is destroyed, and both lists are emptied so the next view starts
        ' empty. This runs on unchecking Add, on a rebuild and on closing.
        For Each ch As Channel In chShowSignalingmgr
            If ch.ChannelClient IsNot Nothing Then ch.ChannelClient.DestroySignal(False, 0)
            ch.ChannelClient = Nothing
        Next
        chShowSignalingmgr.Clear()
        If m_frmSignal IsNot Nothing Then m_frmSignal.m_Purechannels.Clear()
    End Sub

    ''' <summary>
    ''' Draws the DC levels of the card's channels from its Channel 16 stream; each channel shown is added to it.
    ''' </summary>
    Private Sub btnShowDC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowDC.Click
        If selchannel Is Nothing Then Return
        ' InitShowDC gives the card's Channel 16, whose stream carries the DC levels. Without it,
        ' or when its port is 0, nothing is drawn.
        Dim ch16 As Channel = _ActiveCard.InitShowDC()
        If ch16 Is Nothing OrElse ch16.Port = 0 Then Return
        If m_frmDC Is Nothing OrElse m_frmDC.IsDisposed Then m_frmDC = New frmDC
        If Not chkCardAdd.Checked Then StopAllShowdcs()
        m_frmDC.Show()
        Dim c16 As clsChannelClient = ch16.ChannelClient
        ' The first DC request for a card makes and connects the Channel 16 client. Later requests
        ' reuse the client stored on ch16.
        If Not chShowDCmgr.Contains(CStr(ch16.channelid)) Then
            c16 = New clsChannelClient(ch16.Port, Nothing, StreamHost(), True, CStr(_ActiveCard.Cardnum), "16", _ActiveCard.ActivechannelsCount)
            c16.m_bShowDC = True
            ch16.ChannelClient = c16
            chShowDCmgr.Add(ch16)
            m_frmDC.m_Ch16channels.Add(c16)
            c16.EnableConnection(False) = True
        End If
        ' Channels without a row are not added; selecting Channel 16 itself shows only its stream.
        ' A port that is already listed is skipped.
        If selchannel.info Is Nothing OrElse c16.m_pureChannels.Contains(CStr(selchannel.Port)) Then Return
        ' Unlike c16, this client is never connected on its own: it is held in c16.m_pureChannels
        ' and in the DC window's list.
        Dim p As New clsChannelClient(selchannel.Port, Nothing, StreamHost(), False, CStr(_ActiveCard.Cardnum), CStr(ChannelNum(selchannel)), ChannelNum(selchannel))
        p.m_color = NextColor()
        p.m_nHookLevel = selchannel.hooklevel
        p.m_bShowDC = True
        c16.m_pureChannels.Add(p)
        m_frmDC.m_Purechannels.Add(p)
    End Sub

    Public Sub StopAllShowdcs()
        For Each ch As Channel In chShowDCmgr
            ' Only the Channel 16 clients have a connection to close here. The per-channel clients
            ' are dropped when the lists are cleared.
            If ch.ChannelClient IsNot Nothing Then
                ch.ChannelClient.m_bShowDC = False
                ch.ChannelClient.EnableConnection(False) = False
            End If
            ch.ChannelClient = Nothing
        Next
        chShowDCmgr.Clear()
        If m_frmDC Is Nothing Then Return
        m_frmDC.m_Ch16channels.Clear()
        m_frmDC.m_Purechannels.Clear()
    End Sub

    ''' <summary>
    ''' A closed view starts its colours again.
    ''' </summary>
    Private Sub m_frmSignal_OnClose() Handles m_frmSignal.OnClose, m_frmDC.OnClose
        ' After either view is closed, the next channel drawn starts again at blue.
        ncolcounter = 0
    End Sub
#End Region

#Region "Services"
    ''' <summary>
    ''' Start, stop and restart of the archive, offline-process and centralizer services: each status button's
    ''' items, in that order.
    ''' </summary>
    Private Sub btnService_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStartAchiveServer.Click, btnStopArchiveServer.Click, btnRestartArchiveServer.Click,
        btnStartOfflineprocess.Click, btnStopOfflineprocess.Click, btnRestartOfflineprocess.Click, btnStartCentralizer.Click, btnStopCentralizer.Click, btnRestartCentralizer.Click
        ' Only one service action runs at a time; a click made while one is running is ignored.
        If bwSericeController.IsBusy Then Return
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim owner As ToolStripDropDownItem = CType(item.OwnerItem, ToolStripDropDownItem)
        ' The owner button picks the service; a button that is neither archive nor offline means
        ' the centralizer.
        Dim sService As String = NorvivexCentralizerService
        If owner Is btnArchiveServerStatus Then sService = NorvivexArchiveService
        If owner Is btnOfflineProcessStatus Then sService = NorvivexOfflineprocessService
        ' The item's position under its button picks the action: 0 start, 1 stop, 2 restart.
        ' bwServiceStatus_ProgressChanged enables items by the same positions.
        Dim sAction As String = {"start", "stop", "restart"}(owner.DropDownItems.IndexOf(item))
        AddLog(sService & ": " & sAction)
        bwSericeController.RunWorkerAsync({sService, sAction})
    End Sub

    Private Sub bwSericeController_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwSericeController.DoWork
        Dim sAction As String = CType(e.Argument, String())(1)
        bwSericeController.ReportProgress(1)
        ServiceControllerChange.ServiceName = CType(e.Argument, String())(0)
        ' A restart both stops and starts. Each wait lasts at most 30 s; a timeout, or stopping a
        ' service that is already stopped, throws, and the message ends up in e.Error.
        If sAction <> "start" Then
            ServiceControllerChange.Stop()
            ServiceControllerChange.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
        End If
        bwSericeController.ReportProgress(5)
        If sAction <> "stop" Then
            ServiceControllerChange.Start()
            ServiceControllerChange.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
        End If
        bwSericeController.ReportProgress(10)
        ' Reached only when no step threw, so the log shows "done" only for a completed action.
        e.Result = ServiceControllerChange.ServiceName & ": " & sAction & " done"
    End Sub

    Private Sub bwSericeController_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwSericeController.ProgressChanged
        ' The bar appears at the first report and is hidden again in RunWorkerCompleted.
        pbService.Visible = True
        pbService.Value = e.ProgressPercentage
    End Sub

    Private Sub bwSericeController_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwSericeController.RunWorkerCompleted
        pbService.Visible = False
        ' Logs either the done message or the error of the failed step.
        AddLog(If(e.Error Is Nothing, CStr(e.Result), e.Error.Message))
    End Sub

    ''' <summary>
    ''' Reads the three services' status every 2 s until the form closes.
    ''' </summary>
    Private Sub bwServiceStatus_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwServiceStatus.DoWork
        Dim arServices() As String = {NorvivexArchiveService, NorvivexOfflineprocessService, NorvivexCentralizerService}
        While Not bwServiceStatus.CancellationPending
            For i As Integer = 0 To arServices.Length - 1
                Dim sStatus As String
                Try
                    ' One controller is reused for all three services. Refresh makes it reread the
                    ' status after its name changes.
                    ServiceController1.ServiceName = arServices(i)
                    ServiceController1.Refresh()
                    sStatus = ServiceController1.Status.ToString
                Catch ex As Exception
                    ' An unreadable status, such as a service that is not installed, is reported
                    ' as the exception's message.
                    sStatus = ex.Message
                End Try
                ' The index travels as the progress percentage, so ProgressChanged can pick the
                ' button in the same order as arServices.
                bwServiceStatus.ReportProgress(i, sStatus)
            Next
            ' 40 waits of 50 ms make the 2 s pause, and cancellation is checked at each one, so
            ' closing the form waits at most about 50 ms.
            For n As Integer = 1 To 40
                If bwServiceStatus.CancellationPending Then Exit While
                Thread.Sleep(50)
            Next
        End While
    End Sub

    ''' <summary>
    ''' A running service can be stopped or restarted, a stopped one started; an unknown status leaves all three.
    ''' </summary>
    Private Sub bwServiceStatus_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwServiceStatus.ProgressChanged
        Dim btn As ToolStripDropDownButton = {btnArchiveServerStatus, btnOfflineProcessStatus, btnCentralizerStatus}(e.ProgressPercentage)
        Dim sStatus As String = CStr(e.UserState)
        ' An unchanged status leaves the button alone, so the image and items are set only on a
        ' change.
        If btn.ToolTipText = sStatus Then Return
        btn.ToolTipText = sStatus
        ' Running shows the check image and Stopped the cancel image; any other text, including an
        ' error message, shows the in-progress image.
        btn.Image = If(sStatus = "Running", My.Resources.Check_16x16, If(sStatus = "Stopped", My.Resources.Cancel_16x16, My.Resources.InProgress))
        ' Start is enabled unless the service is running. Stop and restart are enabled unless it
        ' is stopped, so a pending or unreadable status enables all three.
        btn.DropDownItems(0).Enabled = sStatus <> "Running"
        btn.DropDownItems(1).Enabled = sStatus <> "Stopped"
        btn.DropDownItems(2).Enabled = sStatus <> "Stopped"
    End Sub
#End Region

#Region "View"
    Private Sub btnShowChannels_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowActiveChannels.Click, btnShowAllChannels.Click
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' The flag is read when the tree is rebuilt in bw_RunWorkerCompleted.
        m_ShowAllChannels = item Is btnShowAllChannels
        btnChannelShowing.Text = item.Text
        btnChannelShowing.Image = item.Image
        ' A reload starts only when bw is idle; the rebuild ends by raising m_nChangeState, so the
        ' states are asked for again.
        If Not bw.IsBusy Then bw.RunWorkerAsync()
    End Sub

    Private Sub btnShowLogs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowLogs.Click
        ' A height of 0 means the logs are hidden; the button switches between 0 and 150.
        If pnlLogs.Height = 0 Then
            pnlLogs.Height = 150
            btnShowLogs.Text = "Hide logs"
        Else
            pnlLogs.Height = 0
            btnShowLogs.Text = "Show logs"
        End If
    End Sub

    Private Sub ClearAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearAllToolStripMenuItem.Click
        lvlLogs.Items.Clear()
    End Sub

    Private Sub CopyAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyAllToolStripMenuItem.Click
        Dim sb As New System.Text.StringBuilder
        For Each item As ListViewItem In lvlLogs.Items
            sb.AppendLine(item.Text)
        Next
        ' With no log lines, the clipboard is left as it was.
        If sb.Length > 0 Then Clipboard.SetText(sb.ToString)
    End Sub
#End Region
End Class
