' A user control for one channel row, driven through properties and events. Setting State swaps
' the status picture from the main form's image list. Changing Expand raises changeSize so a
' container can lay out again, and clicks on the name or the expand picture raise OnSelect with
' the control itself. The channel id and the offline row decide the IsChannel16 and IsChannelZero
' checks.
Imports System.Drawing.Drawing2D
Imports NorbeTro

Public Class Channel
    Inherits UserControl
    Private Shared _LastEdit As Channel
    Public savemode As Integer = 0
    Public diccheck As Boolean = False
    Public binsave As Boolean = False
    Public ncmbchsavetype As Integer = 0
    Private _state As ZalroLix.enmTHWObjects = enmTHWObjects.ChannelOffline

    Public Event changeSize()
    Public Event OnSelect(ByRef control As Control)

    Public Property State As enmTHWObjects
        Get
            Return _state
        End Get
        Set(value As enmTHWObjects)
            _state = value
            ' The enum value is used as the index into the main form's recorder image list, so the
            ' enum order has to match the image order.
            picState.Image = frmMain.this.ImgRecorders.Images(value)
        End Set
    End Property

    Public info As NorvivexCoDataSet.OfflineChannelRow
    Public Card As Card = Nothing
    Public channelid As Integer = 0
    Public bDisCchecking As Boolean = False
    Private heght As Integer = 30
    Private _CollapsedHeight As Integer = 30
    Private _Expand As Boolean
    Public _Onlineplay As Boolean = False
    Public Port As Int32 = 0
    Public Port16 As Int32 = 0


    Public hooklevel As Integer = 90
    Private _channel As clsChannelClient = Nothing
    Sub New()
        MyBase.New()
        InitializeComponent()
        _Expand = False
    End Sub

    Public Property Expand As Boolean
        Get
            Return _Expand
        End Get
        Set(value As Boolean)
            ' Listeners of changeSize resize or relayout rows; the flag is stored before the
            ' event is raised.
            _Expand = value
            RaiseEvent changeSize()
        End Set
    End Property

    Private Sub picExpand_Click(sender As Object, e As EventArgs)
        ' Setting the property instead of the field raises changeSize before OnSelect is raised.
        Expand = Not _Expand
        RaiseEvent OnSelect(Me)
    End Sub
    Public ReadOnly Property IsChannel16 As Boolean
        Get
            ' Only ids above 10000 count, so 10001 gives True and 10000 gives False.
            Return channelid > 10000
        End Get
    End Property
    Public ReadOnly Property IsChannelZero As Boolean
        Get
            ' True only when there is no offline row and the id is below 10000, so id 10000 is in
            ' neither this group nor IsChannel16.
            Return info Is Nothing AndAlso channelid < 10000
        End Get
    End Property

    Private Sub Channel_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Try
            ' The outline stops two pixels short of the right edge, and any exception while
            ' drawing is caught and ignored.
            e.Graphics.DrawRectangle(Pens.LightGray, 0, 0, Width - 2, Height)
        Catch ex As Exception

        End Try

    End Sub

    Public Property OnlinePlay As Boolean
        Get
            Return _Onlineplay
        End Get
        Set(value As Boolean)
            _Onlineplay = value
        End Set
    End Property
    Public Property ChannelClient As clsChannelClient
        Get
            Return _channel
        End Get
        Set(value As clsChannelClient)
            _channel = value
        End Set
    End Property

    Private Sub lblChannelName_Click(sender As Object, e As EventArgs) Handles lblChannelName.Click
        RaiseEvent OnSelect(Me)
    End Sub

    Private Sub Channel_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

    End Sub
End Class
