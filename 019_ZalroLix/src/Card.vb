' Card is a Windows Forms control that shows one recorder card as an expandable list of Channel
' controls held in arChannels, and the list order is both the display order and the position that
' status lines and channel numbers map to. AddChannel adds row-backed channels. CheckCtrlChannels
' appends the special Channel Zero and Channel 16 controls, with a second pair once the list holds
' 30. RefreshState(chcount) fills missing channels ahead of those specials, sets states and parses
' the AllChannelsStatus reply from UcZalreRio1, while RefreshState(channelnum, ...) applies single
' events to one channel. Channels enter pnlChannels only when Expand is set True, and size and
' selection changes go out through changeSize and OnSelect.
Imports ZalreRio
Public Class Card
    ''' <summary>
    ''' Back reference whose txtServerName text names the server in status and info requests and in
    ''' generated channel names.
    ''' </summary>
    Public Recorder As Recorder = Nothing
    ''' <summary>
    ''' Holds every channel control of the card in display order, special channels included, so
    ''' status lines and event channel numbers become positions in this list.
    ''' </summary>
    Public arChannels As New CChannels
    ''' <summary>
    ''' The ...0 special channels exist once CheckCtrlChannels has run, and the ...1 pair is created
    ''' only for 30 or more channels. RefreshState takes the ...1 pair out of the list and panel
    ''' again when the reported count is below 30.
    ''' </summary>
    Private ChannelZero0 As Channel = Nothing
    Private ChannelZero1 As Channel = Nothing
    Public Channel16_0 As Channel = Nothing
    Private Channel16_1 As Channel = Nothing
    ''' <summary>
    ''' Extra pixels added to the summed channel heights when sizing ExpandablePanel1 and the
    ''' expanded card.
    ''' </summary>
    Private _gap As Integer = 50
    ''' <summary>
    ''' Running total of channel heights in pixels; OnChangeSize and Expand reset it and sum it
    ''' again from arChannels.
    ''' </summary>
    Private heght As Integer = 46

    ''' <summary>
    ''' Raised after the card's height changes so the container can lay the cards out again.
    ''' </summary>
    Public Event changeSize()
    ''' <summary>
    ''' Raised for clicks on the card itself and forwarded from every channel whose OnSelect is
    ''' wired to OnSelectChannel.
    ''' </summary>
    Public Event OnSelect(ByRef ctrl As Control)
    Public Shared bInitChannel As Boolean = True
    Public Expanded As Boolean = False
    ''' <summary>
    ''' Builds a Channel for a database row, or a rowless one identified by ID, and inserts it at
    ''' list position nInsert. It returns Nothing when a row's ChannelID is already in the list, so
    ''' callers passing a row must check the result.
    ''' </summary>
    Public Function AddChannel(ByRef channel As NorvivexCoDataSet.OfflineChannelRow, _
                               Optional ByVal ID As Integer = -1, _
            Optional ByVal nInsert As Integer = 0) As Channel

        Dim X As New Channel

        ' Top docking stacks the channels vertically once Expand puts them into pnlChannels.
        X.Dock = DockStyle.Top

        ' Channels made here report size changes; special channels from CheckCtrlChannels are
        ' wired for OnSelect only.
        AddHandler X.changeSize, AddressOf OnChangeSize
        AddHandler X.OnSelect, AddressOf OnSelectChannel
        Try
            ' If the ChannelOffline image cannot be loaded, the default image stays.
            X.picState.Image = frmMain.This.ImgRecorders.Images(enmTHWObjects.ChannelOffline)
        Catch ex As Exception

        End Try
        X.info = channel
        ' A rowless channel takes the caller's ID; RefreshState passes 2000 + n, so the fifth
        ' missing channel (n = 4) gets 2004.
        If channel Is Nothing Then
            X.channelid = ID
        Else
            X.channelid = channel.ChannelID
        End If

        X.Card = Me
        heght = 0
        ' Rows are checked for duplicates by ChannelID, while rowless channels skip the check and
        ' are always inserted.
        If channel Is Nothing OrElse Not arChannels.Contains(X.info.ChannelID) Then
            arChannels.Insert(nInsert, X)
            ' Rowless channels are left unnamed here; RefreshState names them after the call.
            If channel IsNot Nothing Then X.lblChannelName.Text = X.info.Name
            heght += X.Height
            Return X
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Strips "CARD" and spaces from the label, case-insensitively, so "Card 3" gives 3; any other
    ''' text left over makes CInt throw.
    ''' </summary>
    Public ReadOnly Property Cardnum() As Integer
        Get
            Return CInt(lblCardNum.Text.ToUpper.Replace("CARD", "").Replace(" ", ""))
        End Get
    End Property

    ''' <summary>
    ''' Count of channels the hardware reported last, used by the negative branch of RefreshState to
    ''' know how many to mark offline.
    ''' </summary>
    Public ActivechannelsCount As Integer = 16
    Public CardId As Integer = 0
    Public state As enmTHWObjects
    ''' <summary>
    ''' Syncs the channel list with a reported channel count, then reads per-channel states and
    ''' ports from the server. Every failure lands in the outer Catch, which stops the remaining
    ''' work silently.
    ''' </summary>
    Public Sub RefreshState(ByVal chcount As Integer)
        Try
            ' A negative count marks the last known active channels offline and shows the card as
            ' unknown; if the list is shorter than ActivechannelsCount, the exception skips the
            ' card image update.
            If chcount < 0 Then
                For i As Integer = 0 To ActivechannelsCount - 1
                    arChannels.Item(i).State = enmTHWObjects.ChannelOffline
                Next
                picState.Image = frmMain.This.ImgRecorders.Images(enmTHWObjects.CardQuestion)
                state = enmTHWObjects.CardQuestion
                Return
            End If
            ActivechannelsCount = chcount
            ' Positions below chcount are brought online, and missing positions get new rowless
            ' channels.
            For n As Integer = 0 To chcount - 1

                If arChannels.Count > n Then
                    If arChannels.Item(n).State = enmTHWObjects.ChannelOffline Then
                        arChannels.Item(n).State = enmTHWObjects.ChannelOnline
                    End If
                Else
                    ' insertPos is the index just after the last channel that is neither Channel 16
                    ' nor Channel Zero, found from the end. It stays 0 when there is none. Channels
                    ' added here have no row, so they are told from Channel Zero by the object itself.
                    Dim insertPos As Integer = 0
                    For ii As Integer = arChannels.Count - 1 To 0 Step -1
                        If Not arChannels.Item(ii).IsChannel16 AndAlso arChannels.Item(ii) IsNot ChannelZero0 AndAlso arChannels.Item(ii) IsNot ChannelZero1 Then
                            insertPos = ii + 1
                            Exit For
                        End If
                    Next
                    Dim Q As NorvivexCoDataSet.OfflineChannelRow = Nothing
                    Dim X As Channel = AddChannel(Q, 2000 + n, insertPos)
                    ' Generated name, for example server "S1", card 2, n = 0 gives
                    ' "S1:Card2Channel1".
                    X.lblChannelName.Text = Me.Recorder.txtServerName.Text & _
                        ":Card" & Cardnum.ToString & "Channel" & (n + 1).ToString
                End If
            Next

            ' Positions from chcount upward go offline unless they already show offline or a
            ' special state; the bound check covers the extra pass at ii = Count.
            For ii As Integer = chcount To arChannels.Count
                If ii < arChannels.Count Then
                    If arChannels.Item(ii).State <> enmTHWObjects.ChannelOffline AndAlso arChannels.Item(ii).State <> enmTHWObjects.Channel16 AndAlso Not arChannels.Item(ii).State = enmTHWObjects.ChannelZero Then
                        arChannels.Item(ii).State = enmTHWObjects.ChannelOffline
                    End If
                End If
            Next
            ' If CheckCtrlChannels has not run, Channel16_0 is Nothing and this whole block is
            ' skipped by the Catch, panel changes included.
            Try
                Channel16_0.State = enmTHWObjects.Channel16
                ChannelZero0.State = enmTHWObjects.ChannelZero
                ' Same threshold of 30 that CheckCtrlChannels uses when deciding to create the
                ' second special pair.
                If chcount >= 30 Then
                    Channel16_1.State = enmTHWObjects.Channel16
                    ChannelZero1.State = enmTHWObjects.ChannelZero

                    If Not pnlChannels.Controls.Contains(Channel16_1) Then pnlChannels.Controls.Add(Channel16_1)
                    If Not pnlChannels.Controls.Contains(ChannelZero1) Then pnlChannels.Controls.Add(ChannelZero1)
                Else
                    If pnlChannels.Controls.Contains(Channel16_1) Then
                        pnlChannels.Controls.Remove(Channel16_1)
                    End If
                    If pnlChannels.Controls.Contains(ChannelZero1) Then
                        pnlChannels.Controls.Remove(ChannelZero1)
                    End If
                    arChannels.Remove(ChannelZero1)
                    arChannels.Remove(Channel16_1)
                End If
            Catch ex As Exception

            End Try

            Dim st As String = _
            frmMain.This.UcZalreRio1.AllChannelsStatus(Me.Recorder.txtServerName.Text, Cardnum)
            ' The reply is split into lines on CR after LF is dropped, so both CRLF and CR endings
            ' work.
            Dim STS() As String = st.Replace(vbLf, "").Split(vbCr)
            Dim Shift As Integer = 0
            For hr As Integer = 0 To STS.Length - 1
                If STS(hr).Contains("Unknown Command") Then
                    Shift -= 1
                    Continue For
                End If
                If STS(hr).Contains("ALLCHANNELSTATUS") Then
                    ' The ports inside the brackets are, in order, ChannelZero0, Channel16_0,
                    ' ChannelZero1, Channel16_1. For "[5001,5002,0,0]" only the first pair
                    ' changes, since the second pair is set only for values above 1000.
                    Dim stsInfo() As String = STS(hr).Split("[")
                    If stsInfo.Length > 1 Then
                        Try
                            stsInfo = stsInfo(1).Replace(":", "").Replace("]", "").Split(",")
                            If stsInfo.Length > 3 Then
                                If Not ChannelZero0 Is Nothing Then ChannelZero0.Port = CInt(stsInfo(0))
                                If Not Channel16_0 Is Nothing Then Channel16_0.Port = CInt(stsInfo(1))
                                If Not ChannelZero1 Is Nothing Then If CDbl(stsInfo(2)) > 1000 Then ChannelZero1.Port = CInt(stsInfo(2))
                                If Not Channel16_1 Is Nothing Then If CDbl(stsInfo(3)) > 1000 Then Channel16_1.Port = CInt(stsInfo(3))
                            End If
                        Catch ex As Exception

                        End Try

                    End If
                Else
                    ' A channel line needs at least three comma fields: field 1 is the recording
                    ' flag (1 selects the recording states) and field 2 the hook code.
                    Dim stsInfo() As String = STS(hr).Split(",")
                    If stsInfo.Length < 3 Then Continue For
                    If Not IsNumeric(stsInfo(1)) Then Continue For
                    If CDbl(stsInfo(1)) = 1 Then
                        Select Case stsInfo(2)
                            ' Field 2 is a string compared with integer cases, so VB converts it
                            ' to a number; a non-numeric value throws into the outer Catch and
                            ' ends the parse.
                            Case 0
                                arChannels.Item(hr + Shift - 1).State = enmTHWObjects.ChannelOffHookBigRecording
                            Case 1
                                arChannels.Item(hr + Shift - 1).State = enmTHWObjects.ChannelOnHookBigRecording
                            Case 3
                                arChannels.Item(hr + Shift - 1).State = enmTHWObjects.ChannelRingBigRecording
                            Case 2
                                arChannels.Item(hr + Shift - 1).State = enmTHWObjects.ChannelRecording
                        End Select
                    Else
                        Select Case stsInfo(2)
                            Case 0
                                arChannels.Item(hr + Shift - 1).State = enmTHWObjects.ChannelOffHookBig
                            Case 1
                                arChannels.Item(hr + Shift - 1).State = enmTHWObjects.ChannelOnHookBig
                            ' Without recording, hook code 3 shows as on-hook, while with
                            ' recording it shows as ringing.
                            Case 3

                                arChannels.Item(hr + Shift - 1).State = enmTHWObjects.ChannelOnHookBig
                            Case 2
                                arChannels.Item(hr + Shift - 1).State = enmTHWObjects.ChannelOnline
                        End Select
                    End If
                    ' Fields 4 to 6 (disconnect checking, hook level, port) each have their own
                    ' Try, so a short line keeps the values parsed before the missing field.
                    Try
                        Dim dc As Integer = CInt(stsInfo(4))
                        If dc = 0 Then
                            arChannels.Item(hr + Shift - 1).bDisCchecking = False
                        Else
                            arChannels.Item(hr + Shift - 1).bDisCchecking = True
                        End If
                    Catch ex As Exception

                    End Try
                    Try
                        arChannels.Item(hr + Shift - 1).hooklevel = CInt(stsInfo(5))
                    Catch ex As Exception

                    End Try
                    Try
                        arChannels.Item(hr + Shift - 1).Port = CInt(stsInfo(6))
                    Catch ex As Exception

                    End Try
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns Nothing until CheckCtrlChannels has created Channel16_0.
    ''' </summary>
    Public Function InitShowDC() As Channel
        Return Channel16_0

    End Function
    ''' <summary>
    ''' Creates each missing special channel and appends it after the regular channels, in the order
    ''' Zero, second Zero, 16, second 16, with fixed ids 1000, 1001, 16000 and 16001. Calling it
    ''' again only adds what is still missing.
    ''' </summary>
    Public Sub CheckCtrlChannels()
        Try
            If True Then
                If ChannelZero0 Is Nothing Then
                    ChannelZero0 = New Channel
                    AddHandler ChannelZero0.OnSelect, AddressOf OnSelectChannel
                    ChannelZero0.Card = Me
                    ChannelZero0.Dock = DockStyle.Top
                    ChannelZero0.lblChannelName.Text = "Channel Zero"
                    ChannelZero0.channelid = 1000
                    ChannelZero0.picState.Image = frmMain.This.ImgRecorders.Images(enmTHWObjects.ChannelZero)
                    arChannels.Add(ChannelZero0)
                    heght += ChannelZero0.Height
                End If
                ' The count includes specials already appended, so 29 regular channels plus
                ' ChannelZero0 already reach 30.
                If arChannels.Count >= 30 Then
                    If ChannelZero1 Is Nothing Then
                        ChannelZero1 = New Channel
                        AddHandler ChannelZero1.OnSelect, AddressOf OnSelectChannel
                        ChannelZero1.Card = Me
                        ChannelZero1.picState.Image = frmMain.This.ImgRecorders.Images(enmTHWObjects.ChannelZero)
                        ' Once a second Zero channel exists, the first is renamed so the two
                        ' labels can be told apart; Channel 16 gets the same treatment below.
                        ChannelZero0.lblChannelName.Text = "Channel(Zero - 1)"
                        ChannelZero1.lblChannelName.Text = "Channel(Zero - 2)"

                        ChannelZero1.channelid = 1001
                        ChannelZero1.Dock = DockStyle.Top
                        arChannels.Add(ChannelZero1)
                        heght += ChannelZero1.Height
                    End If
                End If
                If Channel16_0 Is Nothing Then
                    Channel16_0 = New Channel
                    AddHandler Channel16_0.OnSelect, AddressOf OnSelectChannel
                    Channel16_0.Card = Me
                    Channel16_0.Dock = DockStyle.Top
                    Channel16_0.picState.Image = frmMain.This.ImgRecorders.Images(enmTHWObjects.Channel16)
                    Channel16_0.lblChannelName.Text = "Channel 16"
                    Channel16_0.channelid = 16000
                    arChannels.Add(Channel16_0)
                    heght += Channel16_0.Height
                End If
                If arChannels.Count >= 30 Then
                    If Channel16_1 Is Nothing Then
                        Channel16_1 = New Channel
                        AddHandler Channel16_1.OnSelect, AddressOf OnSelectChannel
                        Channel16_1.Card = Me
                        Channel16_1.picState.Image = frmMain.This.ImgRecorders.Images(enmTHWObjects.Channel16)
                        Channel16_0.lblChannelName.Text = "Channel(16 - 1)"
                        Channel16_1.lblChannelName.Text = "Channel(16 - 2)"

                        Channel16_1.channelid = 16001
                        Channel16_1.Dock = DockStyle.Top
                        arChannels.Add(Channel16_1)
                        heght += Channel16_1.Height
                    End If
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Re-sums all channel heights and resizes the panel and the card to fit, for example three
    ''' 20-pixel channels give 60 + 50 = 110.
    ''' </summary>
    Public Sub OnChangeSize()
        heght = 0
        For i As Integer = 0 To arChannels.Count - 1
            heght += arChannels.Item(i).Height
        Next
        ExpandablePanel1.Height = heght + _gap
        Me.Height = ExpandablePanel1.Height
        RaiseEvent changeSize()
    End Sub

    Public Sub OnSelectChannel(ByRef ctrl As Control)
        RaiseEvent OnSelect(ctrl)
    End Sub

    Private Sub Card_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Return
    End Sub

    Private Sub Card_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the panel 40 pixels narrower than the card.
        ExpandablePanel1.Width = Me.Width - 40
    End Sub
    Private _Expand As Boolean = False
    ''' <summary>
    ''' Setting True loads the channels into pnlChannels the first time and grows the card; setting
    ''' False shrinks it to _CollapseHeight. Both raise OnSelect first and changeSize last.
    ''' </summary>
    Public Property Expand() As Boolean
        Get
            Return _Expand
        End Get
        Set(ByVal value As Boolean)
            RaiseEvent OnSelect(Me)
            If value Then
                Try
                    Dim chcount As Integer = arChannels.Count

                    Dim chf As Channel = Nothing
                    If chcount > 0 Then

                        chf = arChannels(0)
                        ' The list's first channel stands for all of them, so the channels are
                        ' added to the panel only once.
                        If Not pnlChannels.Controls.Contains(chf) Then
                            For i As Integer = 0 To arChannels.Count - 1
                                pnlChannels.Controls.Add(arChannels(i))
                                ' Moving each newly added control to z-order front means the first
                                ' list item docks first, so the panel shows channels top to bottom
                                ' in list order.
                                pnlChannels.Controls.SetChildIndex(arChannels(i), 0)
                            Next
                            heght = 0
                            For ii As Integer = 0 To arChannels.Count - 1
                                heght += arChannels.Item(ii).Height
                            Next
                            If Not pnlChannels.Controls.Contains(ChannelZero0) Then pnlChannels.Controls.Add(ChannelZero0)
                        End If
                    End If

                Catch ex As Exception

                End Try
                picExpand.Image = My.Resources.collapse_all
                ' The height counts the channel total, the gap and the panel's current height.
                Me.Height = Me.heght + _gap + ExpandablePanel1.Height
            Else
                picExpand.Image = My.Resources.expand
                Me.Height = _CollapseHeight
            End If
            _Expand = value
            RaiseEvent changeSize()
        End Set
    End Property

    ''' <summary>
    ''' Clicking the expand picture or the state picture toggles the card; OnSelect is raised by the
    ''' setter and again here.
    ''' </summary>
    Private Sub picExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picExpand.Click, picState.Click
        Expand = Not _Expand
        RaiseEvent OnSelect(Me)
    End Sub
    Private _cardinfo As frmCardInfo
    Private _CollapseHeight As Integer = 26
    ''' <summary>
    ''' Builds a fresh form whenever the old one is missing or disposed, so a closed info form can
    ''' be shown again.
    ''' </summary>
    Public Property CardInfoForm() As frmCardInfo
        Get
            If _cardinfo Is Nothing OrElse _cardinfo.IsDisposed Then
                _cardinfo = New frmCardInfo
            End If
            Return _cardinfo

        End Get
        Set(ByVal value As frmCardInfo)
            _cardinfo = value

        End Set
    End Property
    ''' <summary>
    ''' Requests card details, strips each line's label and shows them in CardInfoForm. Lines up to
    ''' index 25 are read, so a shorter reply raises and the form is not shown.
    ''' </summary>
    Friend Sub picInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Only "CARD" is removed here, so spaces in the label reach CardInfo unchanged, unlike
            ' Cardnum.
            Dim s As String = frmMain.This.UcZalreRio1.CardInfo(Recorder.txtServerName.Text, lblCardNum.Text.ToUpper.Replace("CARD", ""))
            Dim ar() As String = s.Replace(vbLf, "").Split(vbCr)
            Dim features As String = ""
            If ar.Length > 5 Then
                Dim st As String = ar(12)
                Dim ft() As String = st.Replace("feature: ", "").Split("|")
                ' Feature entries of three or more characters are joined with line breaks; the
                ' length check keeps the first entry from getting a leading break.
                For i As Integer = 0 To ft.Length - 1
                    If ft(i).Length > 2 Then
                        If features.Length > 1 Then
                            features += vbCrLf
                        End If
                        features += ft(i)
                    End If
                Next
                ar(1) = ar(1).Replace("Jumber ID:", "")
                ar(2) = ar(2).Replace("Model: ", "")
                ar(3) = ar(3).Replace("CardSignallingType: ", "")
                ar(4) = ar(4).Replace("SampleCoding: ", "")
                ar(5) = ar(5).Replace("CardDspType: ", "")
                ar(6) = ar(6).Replace("Usb Index: ", "")
                ar(7) = ar(7).Replace("AvailableIoModes: ", "")
                ar(8) = ar(8).Replace("DataChannel Count: ", "")

                ar(9) = ar(9).Replace("E1 Chip Type 0: ", "")

                ar(10) = ar(10).Replace("E1 Chip Type 1: ", "")
                ar(19) = ar(19).Replace("Channel Special0: ", "")

                ar(20) = ar(20).Replace("Channel Special16 Count: ", "")
                ar(25) = ar(25).Replace("HDLC Port: ", "")
                Me.CardInfoForm.Init(ar(1), ar(2), ar(3), ar(4), ar(5), ar(6), ar(7), ar(8), ar(9), ar(10), features, ar(16), ar(19), ar(20), ar(25))
                Me.CardInfoForm.Show()
                Return


            End If
        Catch ex As Exception

        End Try
    End Sub
    Private _InEdit As Boolean = False

    ''' <summary>
    ''' Applies one server event to the channel numbered channelnum, counted from 1. Numbers past
    ''' the list end return early, and 0 raises into the Catch.
    ''' </summary>
    Public Sub RefreshState(ByVal channelnum As Integer, ByVal state As ZalreRio.EventType, Optional ByVal sInfo As String = "")
        Try
            Dim al As Integer = arChannels.Count
            If al < channelnum Then
                Return
            End If
            channelnum -= 1

            Dim chnnel As Channel = arChannels.Item(channelnum)
            Select Case state
                ' Save events switch a channel between a state and its recording twin and leave
                ' other states alone.
                Case EventType.StartSave
                    Select Case chnnel.State
                        Case enmTHWObjects.ChannelOffHookBig
                            chnnel.State = enmTHWObjects.ChannelOffHookBigRecording
                        Case enmTHWObjects.ChannelOnHookBig
                            chnnel.State = enmTHWObjects.ChannelOnHookBigRecording
                        Case enmTHWObjects.ChannelOnline
                            chnnel.State = enmTHWObjects.ChannelRecording
                    End Select

                Case EventType.StopSave
                    Select Case chnnel.State
                        Case enmTHWObjects.ChannelOffHookBigRecording
                            chnnel.State = enmTHWObjects.ChannelOffHookBig
                        Case enmTHWObjects.ChannelOnHookBigRecording
                            chnnel.State = enmTHWObjects.ChannelOnHookBig
                        Case enmTHWObjects.ChannelRecording
                            chnnel.State = enmTHWObjects.ChannelOnline
                    End Select

                ' Hook events keep the recording flag and change only the hook part; from Online
                ' the channel becomes on-hook or off-hook.
                Case EventType.OnHook
                    Select Case chnnel.State
                        Case enmTHWObjects.ChannelOffHookBigRecording
                            chnnel.State = enmTHWObjects.ChannelOnHookBigRecording
                        Case enmTHWObjects.ChannelRecording
                            chnnel.State = enmTHWObjects.ChannelOnHookBigRecording

                        Case enmTHWObjects.ChannelOnline
                            chnnel.State = enmTHWObjects.ChannelOnHookBig
                        Case enmTHWObjects.ChannelOffHookBig
                            chnnel.State = enmTHWObjects.ChannelOnHookBig
                    End Select
                Case EventType.OffHook
                    Select Case chnnel.State
                        Case enmTHWObjects.ChannelOnHookBigRecording
                            chnnel.State = enmTHWObjects.ChannelOffHookBigRecording
                        Case enmTHWObjects.ChannelOnHookBig
                            chnnel.State = enmTHWObjects.ChannelOffHookBig
                        Case enmTHWObjects.ChannelRecording
                            chnnel.State = enmTHWObjects.ChannelOffHookBigRecording
                        Case enmTHWObjects.ChannelOnline
                            chnnel.State = enmTHWObjects.ChannelOffHookBig
                        ' A ringing recording channel keeps its state on off-hook.
                        Case enmTHWObjects.ChannelRingBigRecording

                    End Select
                ' sInfo carries an enmSaveMode number; text that is not numeric leaves savemode
                ' unchanged.
                Case EventType.SaveModechanged
                    Try
                        Select Case CInt(sInfo)
                            Case enmSaveMode.SaveMode_DefHox
                                chnnel.savemode = "DefHox"
                            Case enmSaveMode.SaveMode_Hook
                                chnnel.savemode = "Hook"
                            Case enmSaveMode.SaveMode_Hox
                                chnnel.savemode = "Hox"
                            Case Else
                                chnnel.savemode = "None"
                        End Select

                    Catch ex As Exception

                    End Try
                ' The new hook level is copied to the channel's client as well, when one is
                ' attached.
                Case EventType.HookLevelChanged
                    Try
                        chnnel.hooklevel = CInt(sInfo)
                        If Not chnnel.ChannelClient Is Nothing Then
                            chnnel.ChannelClient.m_nHookLevel = chnnel.hooklevel

                        End If
                    Catch ex As Exception

                    End Try
                Case EventType.StartOnlinePlay
                    chnnel._Onlineplay = True


                Case EventType.StopOnlinePlay
                    chnnel._Onlineplay = False

            End Select
            Try
                ' The save button follows the channel just updated: any state whose enum name
                ' contains "RECORD", such as ChannelOnHookBigRecording, shows the delete image.
                If chnnel.State.ToString.ToUpper.Contains("RECORD") Then

                    g_main.picStartSave.Image = My.Resources.buttonXDelete_Image

                Else
                    g_main.picStartSave.Image = My.Resources.buttonXSave_Image

                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Card_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' Width - 1 and Height - 1 keep the right and bottom border lines inside the control.
            e.Graphics.DrawRectangle(Pens.DarkGray, 0, 0, Me.Width - 1, Me.Height - 1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblCardNum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCardNum.Click
        RaiseEvent OnSelect(Me)
    End Sub
End Class
