Imports ZalreRio

''' <summary>
''' A recorder server in the tree: a header with its name and state over its cards. CRecorders keys it by
''' txtServerName; the centralizer's replies and events reach its cards through it.
''' </summary>
Public Class Recorder
    Public info As NorvivexCoDataSet.OfflineRecordServersRow
    Public arCards As New CCards
    Private _state As enmTHWObjects = enmTHWObjects.Server
    Private _Expand As Boolean = False

    Public Event changeSize()
    Public Event OnSelect(ByRef ctrl As Control)

    Public Property State As enmTHWObjects
        Get
            Return _state
        End Get
        Set(ByVal value As enmTHWObjects)
            _state = value
            picState.Image = frmMain.this.ImgRecorders.Images(value)
        End Set
    End Property

    Public Sub AddCard(ByVal card As Card)
        card.Recorder = Me
        card.Dock = DockStyle.Top
        AddHandler card.changeSize, AddressOf OnChangeSize
        AddHandler card.OnSelect, AddressOf OnSelectCard
        arCards.Add(card)
        ' Docked at the top, the child added last docks first: index 0 keeps the cards in the order added.
        pnlCards.Controls.Add(card)
        pnlCards.Controls.SetChildIndex(card, 0)
        OnChangeSize()
    End Sub

    ''' <summary>
    ''' sInfo Nothing: the recorder can't be reached and its cards are unknown. "": it is connected. Otherwise the
    ''' centralizer's CARDS reply, a line "card,channels" for each card that runs; a card it leaves out is unknown.
    ''' </summary>
    Public Sub RefreshState(ByVal sInfo As String, ByVal n As Integer)
        Try
            If sInfo Is Nothing Then
                State = enmTHWObjects.ServerStopped
                For Each c As Card In arCards
                    c.RefreshState(-1)
                Next
                Return
            End If
            State = enmTHWObjects.ServerConnected
            If sInfo.Length = 0 Then Return
            Dim listed As New List(Of Card)
            For Each sLine As String In sInfo.Split(vbCr)
                Dim ar() As String = sLine.Split(",")
                If ar.Length < 2 OrElse Not arCards.Contains(ar(0).Trim) Then Continue For
                Dim c As Card = arCards(ar(0).Trim)
                c.state = enmTHWObjects.CardOnline
                c.picState.Image = frmMain.this.ImgRecorders.Images(enmTHWObjects.CardOnline)
                c.RefreshState(CInt(ar(1)))
                listed.Add(c)
            Next
            For Each c As Card In arCards
                If Not listed.Contains(c) Then c.RefreshState(-1)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub RefreshChannelItem(ByVal card As Integer, ByVal channel As Integer, ByVal st As EventType, ByVal sInfo As String)
        If arCards.Contains(CStr(card)) Then arCards(CStr(card)).RefreshState(channel, st, sInfo)
    End Sub

    ''' <summary>
    ''' A detached card is shown unknown; any other news of a card asks the centralizer for the cards again.
    ''' </summary>
    Public Sub RefreshCardItem(ByVal card As Integer, ByVal st As EventType)
        If st = EventType.DetachCard Then
            If arCards.Contains(CStr(card)) Then arCards(CStr(card)).RefreshState(-1)
        Else
            g_main.UcZalreRio1.SendCommand(txtServerName.Text & ":CARDS?")
        End If
    End Sub

    Public Property Expand As Boolean
        Get
            Return _Expand
        End Get
        Set(ByVal value As Boolean)
            _Expand = value
            picExpand.Image = If(value, My.Resources.collapse_all, My.Resources.expand)
            OnChangeSize()
        End Set
    End Property

    ''' <summary>
    ''' The header, and the cards under it when expanded.
    ''' </summary>
    Public Sub OnChangeSize()
        Dim h As Integer = ExpandablePanel1.Height
        If _Expand Then
            For Each c As Card In arCards
                h += c.Height
            Next
        End If
        Height = h
        RaiseEvent changeSize()
    End Sub

    Private Sub OnSelectCard(ByRef ctrl As Control)
        RaiseEvent OnSelect(ctrl)
    End Sub

    Private Sub picExpand_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picExpand.Click, picState.Click
        Expand = Not _Expand
        RaiseEvent OnSelect(Me)
    End Sub

    Private Sub txtServerName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtServerName.Click
        RaiseEvent OnSelect(Me)
    End Sub
End Class
