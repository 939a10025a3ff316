<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapper
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMapper))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chkTime = New System.Windows.Forms.CheckBox()
        Me.chkUseCallerId = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.UcSettingManagement1 = New EvteTix.ucSettingManagement()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ccShift = New System.Windows.Forms.NumericUpDown()
        Me.chkUseCo = New System.Windows.Forms.CheckBox()
        Me.chkCallType = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.colPlayed = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colPhoneBookName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCardId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChannelId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colChannelName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCidType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCallType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCallNumbers = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDuration = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSubscriber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRingCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStartSaveType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEndSaveType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSWCall = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSWCid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPBXCall = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPBXCid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGregoriansaveDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPersiansaveDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSaveTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWeekDay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMDC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmsMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiWPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPropertise = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSendTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindTargetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiView = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPlayed = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPhoneBookName = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiServerName = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCardID = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiChannelID = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiChannelName = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHWCid = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCidType = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCallType = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHWCall = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDuration = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSubscriber = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRingCount = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiStartSaveMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiEndSaveMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSWCall = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSWCid = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPBXCall = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPBXCid = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiGregorianSaveDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPersianSaveDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSaveTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWeekDay = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiComment = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMDC = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToPhoneBookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateCoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateTimeShiftingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PicWait = New System.Windows.Forms.PictureBox()
        Me.fdlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ccShift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsMain.SuspendLayout()
        CType(Me.PicWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(0, 1)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(417, 136)
        Me.TextBox1.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(423, 108)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Test"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'chkTime
        '
        Me.chkTime.AutoSize = True
        Me.chkTime.Checked = True
        Me.chkTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTime.Location = New System.Drawing.Point(423, 39)
        Me.chkTime.Name = "chkTime"
        Me.chkTime.Size = New System.Drawing.Size(69, 17)
        Me.chkTime.TabIndex = 7
        Me.chkTime.Text = "Use Time"
        Me.chkTime.UseVisualStyleBackColor = True
        '
        'chkUseCallerId
        '
        Me.chkUseCallerId.AutoSize = True
        Me.chkUseCallerId.Checked = True
        Me.chkUseCallerId.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseCallerId.Location = New System.Drawing.Point(423, 62)
        Me.chkUseCallerId.Name = "chkUseCallerId"
        Me.chkUseCallerId.Size = New System.Drawing.Size(144, 17)
        Me.chkUseCallerId.TabIndex = 9
        Me.chkUseCallerId.Text = "Use CallerId & CallNumber"
        Me.chkUseCallerId.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 146.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 83.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(694, 411)
        Me.TableLayoutPanel1.TabIndex = 10
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.UcSettingManagement1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ccShift)
        Me.Panel1.Controls.Add(Me.chkUseCo)
        Me.Panel1.Controls.Add(Me.chkCallType)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.chkUseCallerId)
        Me.Panel1.Controls.Add(Me.chkTime)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 185)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(688, 140)
        Me.Panel1.TabIndex = 4
        '
        'UcSettingManagement1
        '
        Me.UcSettingManagement1.BackColor = System.Drawing.Color.Transparent
        Me.UcSettingManagement1.BackgroundImage = CType(resources.GetObject("UcSettingManagement1.BackgroundImage"), System.Drawing.Image)
        Me.UcSettingManagement1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.UcSettingManagement1.BlinkLongSecond = CType(3, Short)
        Me.UcSettingManagement1.CallCenterMaxDiffer = CType(3, Short)
        Me.UcSettingManagement1.CallInfoTableName = "OfflineCallInfo"
        Me.UcSettingManagement1.ConnectionString = ""
        Me.UcSettingManagement1.IconwindonHeight = CType(180, Short)
        Me.UcSettingManagement1.IconwindonWidth = CType(260, Short)
        Me.UcSettingManagement1.IconWindowMode = EvteTix.enmIconWindowMode.Default
        Me.UcSettingManagement1.Location = New System.Drawing.Point(641, 108)
        Me.UcSettingManagement1.LogMode = EvteTix.enmLogState.None
        Me.UcSettingManagement1.Name = "UcSettingManagement1"
        Me.UcSettingManagement1.ShowIconWindow = EvteTix.enmIconType.All
        Me.UcSettingManagement1.ShowingElement = ""
        Me.UcSettingManagement1.Size = New System.Drawing.Size(25, 17)
        Me.UcSettingManagement1.TabIndex = 14
        Me.UcSettingManagement1.TimeAdjustMode = CType(1, Short)
        Me.UcSettingManagement1.UserId = 0
        Me.UcSettingManagement1.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(564, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Second(s) shift time"
        '
        'ccShift
        '
        Me.ccShift.Location = New System.Drawing.Point(500, 36)
        Me.ccShift.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.ccShift.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.ccShift.Name = "ccShift"
        Me.ccShift.Size = New System.Drawing.Size(58, 21)
        Me.ccShift.TabIndex = 12
        '
        'chkUseCo
        '
        Me.chkUseCo.AutoSize = True
        Me.chkUseCo.Location = New System.Drawing.Point(423, 85)
        Me.chkUseCo.Name = "chkUseCo"
        Me.chkUseCo.Size = New System.Drawing.Size(60, 17)
        Me.chkUseCo.TabIndex = 11
        Me.chkUseCo.Text = "Use Co"
        Me.chkUseCo.UseVisualStyleBackColor = True
        '
        'chkCallType
        '
        Me.chkCallType.AutoSize = True
        Me.chkCallType.Checked = True
        Me.chkCallType.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCallType.Location = New System.Drawing.Point(423, 16)
        Me.chkCallType.Name = "chkCallType"
        Me.chkCallType.Size = New System.Drawing.Size(88, 17)
        Me.chkCallType.TabIndex = 10
        Me.chkCallType.Text = "Use CallType"
        Me.chkCallType.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.dgv)
        Me.Panel2.Controls.Add(Me.PicWait)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(688, 176)
        Me.Panel2.TabIndex = 5
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToOrderColumns = True
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPlayed, Me.colPhoneBookName, Me.colServer, Me.colCardId, Me.colChannelId, Me.colChannelName, Me.colCid, Me.colCidType, Me.colCallType, Me.colCallNumbers, Me.colDuration, Me.colSubscriber, Me.colRingCount, Me.colStartSaveType, Me.colEndSaveType, Me.colSWCall, Me.colSWCid, Me.colPBXCall, Me.colPBXCid, Me.colGregoriansaveDate, Me.colPersiansaveDate, Me.colSaveTime, Me.colPath, Me.colWeekDay, Me.colComment, Me.colMDC})
        Me.dgv.ContextMenuStrip = Me.cmsMain
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgv.Location = New System.Drawing.Point(0, 0)
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersVisible = False
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv.Size = New System.Drawing.Size(688, 176)
        Me.dgv.TabIndex = 7
        Me.dgv.VirtualMode = True
        '
        'colPlayed
        '
        Me.colPlayed.FillWeight = 1.0!
        Me.colPlayed.HeaderText = "Play"
        Me.colPlayed.MinimumWidth = 2
        Me.colPlayed.Name = "colPlayed"
        Me.colPlayed.ReadOnly = True
        Me.colPlayed.Width = 35
        '
        'colPhoneBookName
        '
        DataGridViewCellStyle4.NullValue = "Search..."
        Me.colPhoneBookName.DefaultCellStyle = DataGridViewCellStyle4
        Me.colPhoneBookName.HeaderText = "PhoneBookName"
        Me.colPhoneBookName.Name = "colPhoneBookName"
        Me.colPhoneBookName.ReadOnly = True
        '
        'colServer
        '
        Me.colServer.HeaderText = "Server"
        Me.colServer.Name = "colServer"
        Me.colServer.ReadOnly = True
        '
        'colCardId
        '
        Me.colCardId.HeaderText = "Card Id"
        Me.colCardId.Name = "colCardId"
        Me.colCardId.ReadOnly = True
        '
        'colChannelId
        '
        Me.colChannelId.HeaderText = "Channel Id"
        Me.colChannelId.Name = "colChannelId"
        Me.colChannelId.ReadOnly = True
        '
        'colChannelName
        '
        Me.colChannelName.HeaderText = "Channel Name"
        Me.colChannelName.Name = "colChannelName"
        Me.colChannelName.ReadOnly = True
        '
        'colCid
        '
        Me.colCid.HeaderText = "Cid"
        Me.colCid.Name = "colCid"
        Me.colCid.ReadOnly = True
        '
        'colCidType
        '
        Me.colCidType.HeaderText = "CidType"
        Me.colCidType.Name = "colCidType"
        Me.colCidType.ReadOnly = True
        '
        'colCallType
        '
        Me.colCallType.HeaderText = "CallType"
        Me.colCallType.Name = "colCallType"
        Me.colCallType.ReadOnly = True
        '
        'colCallNumbers
        '
        Me.colCallNumbers.HeaderText = "Call Number"
        Me.colCallNumbers.Name = "colCallNumbers"
        Me.colCallNumbers.ReadOnly = True
        '
        'colDuration
        '
        Me.colDuration.HeaderText = "Duration"
        Me.colDuration.Name = "colDuration"
        Me.colDuration.ReadOnly = True
        '
        'colSubscriber
        '
        Me.colSubscriber.HeaderText = "Subscriber"
        Me.colSubscriber.Name = "colSubscriber"
        Me.colSubscriber.ReadOnly = True
        '
        'colRingCount
        '
        Me.colRingCount.HeaderText = "RingCount"
        Me.colRingCount.Name = "colRingCount"
        Me.colRingCount.ReadOnly = True
        '
        'colStartSaveType
        '
        Me.colStartSaveType.HeaderText = "StartSaveType"
        Me.colStartSaveType.Name = "colStartSaveType"
        Me.colStartSaveType.ReadOnly = True
        '
        'colEndSaveType
        '
        Me.colEndSaveType.HeaderText = "EndSaveType"
        Me.colEndSaveType.Name = "colEndSaveType"
        Me.colEndSaveType.ReadOnly = True
        '
        'colSWCall
        '
        Me.colSWCall.HeaderText = "SWCall"
        Me.colSWCall.Name = "colSWCall"
        Me.colSWCall.ReadOnly = True
        '
        'colSWCid
        '
        Me.colSWCid.HeaderText = "SWCid"
        Me.colSWCid.Name = "colSWCid"
        Me.colSWCid.ReadOnly = True
        '
        'colPBXCall
        '
        Me.colPBXCall.HeaderText = "PBXCall"
        Me.colPBXCall.Name = "colPBXCall"
        Me.colPBXCall.ReadOnly = True
        '
        'colPBXCid
        '
        Me.colPBXCid.HeaderText = "PBXCid"
        Me.colPBXCid.Name = "colPBXCid"
        Me.colPBXCid.ReadOnly = True
        '
        'colGregoriansaveDate
        '
        Me.colGregoriansaveDate.HeaderText = "GregoriansaveDate"
        Me.colGregoriansaveDate.Name = "colGregoriansaveDate"
        Me.colGregoriansaveDate.ReadOnly = True
        '
        'colPersiansaveDate
        '
        Me.colPersiansaveDate.HeaderText = "PersiansaveDate"
        Me.colPersiansaveDate.Name = "colPersiansaveDate"
        Me.colPersiansaveDate.ReadOnly = True
        '
        'colSaveTime
        '
        Me.colSaveTime.HeaderText = "SaveTime"
        Me.colSaveTime.Name = "colSaveTime"
        Me.colSaveTime.ReadOnly = True
        '
        'colPath
        '
        Me.colPath.HeaderText = "Path"
        Me.colPath.Name = "colPath"
        Me.colPath.ReadOnly = True
        '
        'colWeekDay
        '
        Me.colWeekDay.HeaderText = "WeekDay"
        Me.colWeekDay.Name = "colWeekDay"
        Me.colWeekDay.ReadOnly = True
        '
        'colComment
        '
        Me.colComment.HeaderText = "Comment"
        Me.colComment.Name = "colComment"
        Me.colComment.ReadOnly = True
        '
        'colMDC
        '
        Me.colMDC.HeaderText = "MDC"
        Me.colMDC.Name = "colMDC"
        Me.colMDC.ReadOnly = True
        '
        'cmsMain
        '
        Me.cmsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiWPlay, Me.tsmiGPlay, Me.tsmiPropertise, Me.tsmiSendTo, Me.FindTargetToolStripMenuItem, Me.tsmiView, Me.AddToPhoneBookToolStripMenuItem, Me.UpdateCoToolStripMenuItem, Me.UpdateTimeShiftingToolStripMenuItem})
        Me.cmsMain.Name = "cmsMain"
        Me.cmsMain.Size = New System.Drawing.Size(199, 202)
        '
        'tsmiWPlay
        '
        Me.tsmiWPlay.Image = CType(resources.GetObject("tsmiWPlay.Image"), System.Drawing.Image)
        Me.tsmiWPlay.Name = "tsmiWPlay"
        Me.tsmiWPlay.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.tsmiWPlay.Size = New System.Drawing.Size(198, 22)
        Me.tsmiWPlay.Text = "&Play"
        '
        'tsmiGPlay
        '
        Me.tsmiGPlay.Name = "tsmiGPlay"
        Me.tsmiGPlay.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.tsmiGPlay.Size = New System.Drawing.Size(198, 22)
        Me.tsmiGPlay.Text = "Play with &GoldWav"
        '
        'tsmiPropertise
        '
        Me.tsmiPropertise.Image = CType(resources.GetObject("tsmiPropertise.Image"), System.Drawing.Image)
        Me.tsmiPropertise.Name = "tsmiPropertise"
        Me.tsmiPropertise.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.tsmiPropertise.Size = New System.Drawing.Size(198, 22)
        Me.tsmiPropertise.Text = "Propert&ise"
        Me.tsmiPropertise.Visible = False
        '
        'tsmiSendTo
        '
        Me.tsmiSendTo.Name = "tsmiSendTo"
        Me.tsmiSendTo.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.tsmiSendTo.Size = New System.Drawing.Size(198, 22)
        Me.tsmiSendTo.Text = "&Send To"
        '
        'FindTargetToolStripMenuItem
        '
        Me.FindTargetToolStripMenuItem.Name = "FindTargetToolStripMenuItem"
        Me.FindTargetToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.FindTargetToolStripMenuItem.Text = "&Find Target"
        '
        'tsmiView
        '
        Me.tsmiView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPlayed, Me.tsmiPhoneBookName, Me.tsmiServerName, Me.tsmiCardID, Me.tsmiChannelID, Me.tsmiChannelName, Me.tsmiHWCid, Me.tsmiCidType, Me.tsmiCallType, Me.tsmiHWCall, Me.tsmiDuration, Me.tsmiSubscriber, Me.tsmiRingCount, Me.tsmiStartSaveMode, Me.tsmiEndSaveMode, Me.tsmiSWCall, Me.tsmiSWCid, Me.tsmiPBXCall, Me.tsmiPBXCid, Me.tsmiGregorianSaveDate, Me.tsmiPersianSaveDate, Me.tsmiSaveTime, Me.tsmiPath, Me.tsmiWeekDay, Me.tsmiComment, Me.tsmiMDC})
        Me.tsmiView.Name = "tsmiView"
        Me.tsmiView.Size = New System.Drawing.Size(198, 22)
        Me.tsmiView.Text = "&View"
        '
        'tsmiPlayed
        '
        Me.tsmiPlayed.Checked = True
        Me.tsmiPlayed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiPlayed.Name = "tsmiPlayed"
        Me.tsmiPlayed.Size = New System.Drawing.Size(168, 22)
        Me.tsmiPlayed.Text = "Played"
        Me.tsmiPlayed.Visible = False
        '
        'tsmiPhoneBookName
        '
        Me.tsmiPhoneBookName.Checked = True
        Me.tsmiPhoneBookName.CheckOnClick = True
        Me.tsmiPhoneBookName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiPhoneBookName.Name = "tsmiPhoneBookName"
        Me.tsmiPhoneBookName.Size = New System.Drawing.Size(168, 22)
        Me.tsmiPhoneBookName.Text = "PhoneBook Name"
        '
        'tsmiServerName
        '
        Me.tsmiServerName.Checked = True
        Me.tsmiServerName.CheckOnClick = True
        Me.tsmiServerName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiServerName.Name = "tsmiServerName"
        Me.tsmiServerName.Size = New System.Drawing.Size(168, 22)
        Me.tsmiServerName.Text = "ServerName"
        '
        'tsmiCardID
        '
        Me.tsmiCardID.Checked = True
        Me.tsmiCardID.CheckOnClick = True
        Me.tsmiCardID.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiCardID.Name = "tsmiCardID"
        Me.tsmiCardID.Size = New System.Drawing.Size(168, 22)
        Me.tsmiCardID.Text = "CardID"
        '
        'tsmiChannelID
        '
        Me.tsmiChannelID.Checked = True
        Me.tsmiChannelID.CheckOnClick = True
        Me.tsmiChannelID.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiChannelID.Name = "tsmiChannelID"
        Me.tsmiChannelID.Size = New System.Drawing.Size(168, 22)
        Me.tsmiChannelID.Text = "ChannelID"
        '
        'tsmiChannelName
        '
        Me.tsmiChannelName.Checked = True
        Me.tsmiChannelName.CheckOnClick = True
        Me.tsmiChannelName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiChannelName.Name = "tsmiChannelName"
        Me.tsmiChannelName.Size = New System.Drawing.Size(168, 22)
        Me.tsmiChannelName.Text = "Channel Name"
        '
        'tsmiHWCid
        '
        Me.tsmiHWCid.Checked = True
        Me.tsmiHWCid.CheckOnClick = True
        Me.tsmiHWCid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiHWCid.Name = "tsmiHWCid"
        Me.tsmiHWCid.Size = New System.Drawing.Size(168, 22)
        Me.tsmiHWCid.Text = "HW Cid"
        '
        'tsmiCidType
        '
        Me.tsmiCidType.Checked = True
        Me.tsmiCidType.CheckOnClick = True
        Me.tsmiCidType.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiCidType.Name = "tsmiCidType"
        Me.tsmiCidType.Size = New System.Drawing.Size(168, 22)
        Me.tsmiCidType.Text = "CidType"
        '
        'tsmiCallType
        '
        Me.tsmiCallType.Checked = True
        Me.tsmiCallType.CheckOnClick = True
        Me.tsmiCallType.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiCallType.Name = "tsmiCallType"
        Me.tsmiCallType.Size = New System.Drawing.Size(168, 22)
        Me.tsmiCallType.Text = "Call Type"
        '
        'tsmiHWCall
        '
        Me.tsmiHWCall.Checked = True
        Me.tsmiHWCall.CheckOnClick = True
        Me.tsmiHWCall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiHWCall.Name = "tsmiHWCall"
        Me.tsmiHWCall.Size = New System.Drawing.Size(168, 22)
        Me.tsmiHWCall.Text = "HW Call"
        '
        'tsmiDuration
        '
        Me.tsmiDuration.Checked = True
        Me.tsmiDuration.CheckOnClick = True
        Me.tsmiDuration.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiDuration.Name = "tsmiDuration"
        Me.tsmiDuration.Size = New System.Drawing.Size(168, 22)
        Me.tsmiDuration.Text = "Duration"
        '
        'tsmiSubscriber
        '
        Me.tsmiSubscriber.Checked = True
        Me.tsmiSubscriber.CheckOnClick = True
        Me.tsmiSubscriber.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiSubscriber.Name = "tsmiSubscriber"
        Me.tsmiSubscriber.Size = New System.Drawing.Size(168, 22)
        Me.tsmiSubscriber.Text = "Subscribers"
        '
        'tsmiRingCount
        '
        Me.tsmiRingCount.Checked = True
        Me.tsmiRingCount.CheckOnClick = True
        Me.tsmiRingCount.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiRingCount.Name = "tsmiRingCount"
        Me.tsmiRingCount.Size = New System.Drawing.Size(168, 22)
        Me.tsmiRingCount.Text = "Ring Count"
        '
        'tsmiStartSaveMode
        '
        Me.tsmiStartSaveMode.Checked = True
        Me.tsmiStartSaveMode.CheckOnClick = True
        Me.tsmiStartSaveMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiStartSaveMode.Name = "tsmiStartSaveMode"
        Me.tsmiStartSaveMode.Size = New System.Drawing.Size(168, 22)
        Me.tsmiStartSaveMode.Text = "StartSaveMode"
        '
        'tsmiEndSaveMode
        '
        Me.tsmiEndSaveMode.Checked = True
        Me.tsmiEndSaveMode.CheckOnClick = True
        Me.tsmiEndSaveMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiEndSaveMode.Name = "tsmiEndSaveMode"
        Me.tsmiEndSaveMode.Size = New System.Drawing.Size(168, 22)
        Me.tsmiEndSaveMode.Text = "EndSaveMode"
        '
        'tsmiSWCall
        '
        Me.tsmiSWCall.Checked = True
        Me.tsmiSWCall.CheckOnClick = True
        Me.tsmiSWCall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiSWCall.Name = "tsmiSWCall"
        Me.tsmiSWCall.Size = New System.Drawing.Size(168, 22)
        Me.tsmiSWCall.Text = "SW Call"
        '
        'tsmiSWCid
        '
        Me.tsmiSWCid.Checked = True
        Me.tsmiSWCid.CheckOnClick = True
        Me.tsmiSWCid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiSWCid.Name = "tsmiSWCid"
        Me.tsmiSWCid.Size = New System.Drawing.Size(168, 22)
        Me.tsmiSWCid.Text = "SW Cid"
        '
        'tsmiPBXCall
        '
        Me.tsmiPBXCall.Checked = True
        Me.tsmiPBXCall.CheckOnClick = True
        Me.tsmiPBXCall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiPBXCall.Name = "tsmiPBXCall"
        Me.tsmiPBXCall.Size = New System.Drawing.Size(168, 22)
        Me.tsmiPBXCall.Text = "PBX Call"
        '
        'tsmiPBXCid
        '
        Me.tsmiPBXCid.Checked = True
        Me.tsmiPBXCid.CheckOnClick = True
        Me.tsmiPBXCid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiPBXCid.Name = "tsmiPBXCid"
        Me.tsmiPBXCid.Size = New System.Drawing.Size(168, 22)
        Me.tsmiPBXCid.Text = "PBX Cid"
        '
        'tsmiGregorianSaveDate
        '
        Me.tsmiGregorianSaveDate.Checked = True
        Me.tsmiGregorianSaveDate.CheckOnClick = True
        Me.tsmiGregorianSaveDate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiGregorianSaveDate.Name = "tsmiGregorianSaveDate"
        Me.tsmiGregorianSaveDate.Size = New System.Drawing.Size(168, 22)
        Me.tsmiGregorianSaveDate.Text = "GregorianSaveDate"
        '
        'tsmiPersianSaveDate
        '
        Me.tsmiPersianSaveDate.Checked = True
        Me.tsmiPersianSaveDate.CheckOnClick = True
        Me.tsmiPersianSaveDate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiPersianSaveDate.Name = "tsmiPersianSaveDate"
        Me.tsmiPersianSaveDate.Size = New System.Drawing.Size(168, 22)
        Me.tsmiPersianSaveDate.Text = "Persian Save Date"
        '
        'tsmiSaveTime
        '
        Me.tsmiSaveTime.Checked = True
        Me.tsmiSaveTime.CheckOnClick = True
        Me.tsmiSaveTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiSaveTime.Name = "tsmiSaveTime"
        Me.tsmiSaveTime.Size = New System.Drawing.Size(168, 22)
        Me.tsmiSaveTime.Text = "Save Time"
        '
        'tsmiPath
        '
        Me.tsmiPath.Checked = True
        Me.tsmiPath.CheckOnClick = True
        Me.tsmiPath.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiPath.Name = "tsmiPath"
        Me.tsmiPath.Size = New System.Drawing.Size(168, 22)
        Me.tsmiPath.Text = "Saved Path"
        '
        'tsmiWeekDay
        '
        Me.tsmiWeekDay.Checked = True
        Me.tsmiWeekDay.CheckOnClick = True
        Me.tsmiWeekDay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiWeekDay.Name = "tsmiWeekDay"
        Me.tsmiWeekDay.Size = New System.Drawing.Size(168, 22)
        Me.tsmiWeekDay.Text = "WeekDay"
        '
        'tsmiComment
        '
        Me.tsmiComment.Checked = True
        Me.tsmiComment.CheckOnClick = True
        Me.tsmiComment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiComment.Name = "tsmiComment"
        Me.tsmiComment.Size = New System.Drawing.Size(168, 22)
        Me.tsmiComment.Text = "Comment"
        '
        'tsmiMDC
        '
        Me.tsmiMDC.Checked = True
        Me.tsmiMDC.CheckOnClick = True
        Me.tsmiMDC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiMDC.Name = "tsmiMDC"
        Me.tsmiMDC.Size = New System.Drawing.Size(168, 22)
        Me.tsmiMDC.Text = "MDC"
        Me.tsmiMDC.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'AddToPhoneBookToolStripMenuItem
        '
        Me.AddToPhoneBookToolStripMenuItem.Image = CType(resources.GetObject("AddToPhoneBookToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddToPhoneBookToolStripMenuItem.Name = "AddToPhoneBookToolStripMenuItem"
        Me.AddToPhoneBookToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.AddToPhoneBookToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.AddToPhoneBookToolStripMenuItem.Text = "&Add to PhoneBook"
        Me.AddToPhoneBookToolStripMenuItem.Visible = False
        '
        'UpdateCoToolStripMenuItem
        '
        Me.UpdateCoToolStripMenuItem.Name = "UpdateCoToolStripMenuItem"
        Me.UpdateCoToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.UpdateCoToolStripMenuItem.Text = "Update Co"
        '
        'UpdateTimeShiftingToolStripMenuItem
        '
        Me.UpdateTimeShiftingToolStripMenuItem.Image = CType(resources.GetObject("UpdateTimeShiftingToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UpdateTimeShiftingToolStripMenuItem.Name = "UpdateTimeShiftingToolStripMenuItem"
        Me.UpdateTimeShiftingToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.UpdateTimeShiftingToolStripMenuItem.Text = "Update TimeShifting"
        '
        'PicWait
        '
        Me.PicWait.BackColor = System.Drawing.Color.Transparent
        Me.PicWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicWait.Location = New System.Drawing.Point(0, 0)
        Me.PicWait.Name = "PicWait"
        Me.PicWait.Size = New System.Drawing.Size(688, 176)
        Me.PicWait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicWait.TabIndex = 6
        Me.PicWait.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Recovered_Png_88.PNG")
        Me.ImageList1.Images.SetKeyName(1, "Recovered_Png_110.PNG")
        '
        'frmMapper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 411)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMapper"
        Me.Text = "Mapping..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ccShift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsMain.ResumeLayout(False)
        CType(Me.PicWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bw As System.ComponentModel.BackgroundWorker
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseCallerId As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkCallType As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PicWait As System.Windows.Forms.PictureBox
    Friend WithEvents chkUseCo As System.Windows.Forms.CheckBox
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents cmsMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiWPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPropertise As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSendTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindTargetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPlayed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPhoneBookName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiServerName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCardID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiChannelID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiChannelName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHWCid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCidType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCallType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHWCall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDuration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSubscriber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiRingCount As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiStartSaveMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiEndSaveMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSWCall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSWCid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPBXCall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPBXCid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGregorianSaveDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPersianSaveDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSaveTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiWeekDay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiComment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMDC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToPhoneBookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fdlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents UpdateCoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateTimeShiftingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colPlayed As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colPhoneBookName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCardId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChannelId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colChannelName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCidType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCallType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCallNumbers As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDuration As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSubscriber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRingCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStartSaveType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEndSaveType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSWCall As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSWCid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPBXCall As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPBXCid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGregoriansaveDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPersiansaveDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSaveTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWeekDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMDC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ccShift As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents UcSettingManagement1 As EvteTix.ucSettingManagement
End Class
