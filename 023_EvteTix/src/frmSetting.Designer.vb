Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.OkButton = New System.Windows.Forms.Button
        Me.DefaultButton = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CancelSetting = New System.Windows.Forms.Button
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerLogOut = New System.Windows.Forms.Timer(Me.components)
        Me.tpSecurity = New System.Windows.Forms.TabPage
        Me.pnlSecurity = New System.Windows.Forms.Panel
        Me.pnlPermissions = New System.Windows.Forms.Panel
        Me.tvUser = New System.Windows.Forms.TreeView
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnPasteAccess = New System.Windows.Forms.Button
        Me.btnCopyAccesses = New System.Windows.Forms.Button
        Me.txtUserPass = New System.Windows.Forms.TextBox
        Me.btnSaveUser = New System.Windows.Forms.Button
        Me.btnRemUser = New System.Windows.Forms.Button
        Me.picPleaseWait = New System.Windows.Forms.PictureBox
        Me.btnNewUser = New System.Windows.Forms.Button
        Me.gbPermissions = New System.Windows.Forms.GroupBox
        Me.chkAccesstoProgramFolder = New System.Windows.Forms.CheckBox
        Me.chkFullControl = New System.Windows.Forms.CheckBox
        Me.chkRLStatus = New System.Windows.Forms.CheckBox
        Me.chkAcOnliePlay = New System.Windows.Forms.CheckBox
        Me.chkWebSetting = New System.Windows.Forms.CheckBox
        Me.chkAccessToIconWindows = New System.Windows.Forms.CheckBox
        Me.chkAcSetting = New System.Windows.Forms.CheckBox
        Me.tcPermision = New System.Windows.Forms.TabControl
        Me.tbAllRecords = New System.Windows.Forms.TabPage
        Me.chkRLPlay = New System.Windows.Forms.CheckBox
        Me.chkRLAll = New System.Windows.Forms.CheckBox
        Me.chkRLDelete = New System.Windows.Forms.CheckBox
        Me.chkRLRead = New System.Windows.Forms.CheckBox
        Me.chkRLEdit = New System.Windows.Forms.CheckBox
        Me.tbCallCenter = New System.Windows.Forms.TabPage
        Me.chkCCPlay = New System.Windows.Forms.CheckBox
        Me.chkCCAll = New System.Windows.Forms.CheckBox
        Me.chkCcDelete = New System.Windows.Forms.CheckBox
        Me.chkCCRead = New System.Windows.Forms.CheckBox
        Me.chkCCEdit = New System.Windows.Forms.CheckBox
        Me.tbFax = New System.Windows.Forms.TabPage
        Me.chkFaxPlay = New System.Windows.Forms.CheckBox
        Me.chkFaxAll = New System.Windows.Forms.CheckBox
        Me.chkFaxDelete = New System.Windows.Forms.CheckBox
        Me.chkFaxRead = New System.Windows.Forms.CheckBox
        Me.chkFaxEdit = New System.Windows.Forms.CheckBox
        Me.tbCartables = New System.Windows.Forms.TabPage
        Me.chkAddCartable = New System.Windows.Forms.CheckBox
        Me.chkAllCartables = New System.Windows.Forms.CheckBox
        Me.dgv = New System.Windows.Forms.DataGridView
        Me.colname = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAll = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colRead = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colEdit = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colDelete = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colPlay = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.tbPhoneBook = New System.Windows.Forms.TabPage
        Me.dgvUsers = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.DataGridViewCheckBoxColumn4 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.chkPBLimited = New System.Windows.Forms.CheckBox
        Me.chkPBEdit = New System.Windows.Forms.CheckBox
        Me.chkPBDelete = New System.Windows.Forms.CheckBox
        Me.chkPBAll = New System.Windows.Forms.CheckBox
        Me.chkPBRead = New System.Windows.Forms.CheckBox
        Me.tbUserSecurity = New System.Windows.Forms.TabPage
        Me.chkSAll = New System.Windows.Forms.CheckBox
        Me.chkSRemove = New System.Windows.Forms.CheckBox
        Me.chkChangePassword = New System.Windows.Forms.CheckBox
        Me.chkSCreate = New System.Windows.Forms.CheckBox
        Me.chkAccessToLog = New System.Windows.Forms.CheckBox
        Me.chkAccessToServiceManager = New System.Windows.Forms.CheckBox
        Me.chkHardwareMaintenance = New System.Windows.Forms.CheckBox
        Me.ChkAdvanced = New System.Windows.Forms.CheckBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.lblcPassword = New System.Windows.Forms.Label
        Me.lblcUserName = New System.Windows.Forms.Label
        Me.picSec = New System.Windows.Forms.PictureBox
        Me.lblUserName = New System.Windows.Forms.Label
        Me.btnChangePass = New System.Windows.Forms.Button
        Me.tpArchiveServer = New System.Windows.Forms.TabPage
        Me.tcArchiveServer = New System.Windows.Forms.TabControl
        Me.tbArchiveGeneralSetting = New System.Windows.Forms.TabPage
        Me.pnlArchiveServer = New System.Windows.Forms.Panel
        Me.lblArchiveNote = New System.Windows.Forms.Label
        Me.lblDelMinCallSec = New System.Windows.Forms.Label
        Me.cmbArchiveServerName = New System.Windows.Forms.ComboBox
        Me.btnArchiveSave = New System.Windows.Forms.Button
        Me.chkFaxDecoding = New System.Windows.Forms.CheckBox
        Me.btnRefreshArchive = New System.Windows.Forms.Button
        Me.nudAchiveSize = New System.Windows.Forms.NumericUpDown
        Me.lblArchivesizebyte = New System.Windows.Forms.Label
        Me.lblArchivePath = New System.Windows.Forms.Label
        Me.lblMaxSqlRowrows = New System.Windows.Forms.Label
        Me.nudDeleteMinCall = New System.Windows.Forms.NumericUpDown
        Me.chkWithAccess = New System.Windows.Forms.CheckBox
        Me.chkFaxDetection = New System.Windows.Forms.CheckBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.nudMaxSqlRows = New System.Windows.Forms.NumericUpDown
        Me.lblArchiveSize = New System.Windows.Forms.Label
        Me.lblArchiveServerName = New System.Windows.Forms.Label
        Me.lblDelMinCall = New System.Windows.Forms.Label
        Me.txtArchivePasswrod = New System.Windows.Forms.TextBox
        Me.chkWithPlayer = New System.Windows.Forms.CheckBox
        Me.chkArchiveSameWithDB = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtArchiveUserName = New System.Windows.Forms.TextBox
        Me.lblArchivePassword = New System.Windows.Forms.Label
        Me.lblArchiveServerIP = New System.Windows.Forms.Label
        Me.lblMaxSqlRow = New System.Windows.Forms.Label
        Me.txtArchiveServerIP = New System.Windows.Forms.TextBox
        Me.chkCodeMP3 = New System.Windows.Forms.CheckBox
        Me.chkArchiveUseIP = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtArchivePath = New System.Windows.Forms.TextBox
        Me.lblArchiveUserName = New System.Windows.Forms.Label
        Me.btnRefreshPId = New System.Windows.Forms.Button
        Me.picArchiveServer = New System.Windows.Forms.PictureBox
        Me.tbScheduler = New System.Windows.Forms.TabPage
        Me.btnScheduleRefresh = New System.Windows.Forms.Button
        Me.lblcSelectOfflineService = New System.Windows.Forms.Label
        Me.gbNewScheduler = New System.Windows.Forms.GroupBox
        Me.btnSchedulerRemove = New System.Windows.Forms.Button
        Me.btnSchedulerNew = New System.Windows.Forms.Button
        Me.lblcSchedulerLastEdited = New System.Windows.Forms.Label
        Me.lblSchedulerEditor = New System.Windows.Forms.Label
        Me.lblSchedulerCreator = New System.Windows.Forms.Label
        Me.lblcSchedulerCreator = New System.Windows.Forms.Label
        Me.txtSchedulerDescription = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkSchedulerSaturday = New System.Windows.Forms.CheckBox
        Me.chkSchedulerSunday = New System.Windows.Forms.CheckBox
        Me.chkSchedulerMonday = New System.Windows.Forms.CheckBox
        Me.chkSchedulerTuesday = New System.Windows.Forms.CheckBox
        Me.chkSchedulerThursday = New System.Windows.Forms.CheckBox
        Me.chkSchedulerWednesday = New System.Windows.Forms.CheckBox
        Me.chkSchedulerFriday = New System.Windows.Forms.CheckBox
        Me.chkSchedulerAllWeekday = New System.Windows.Forms.CheckBox
        Me.dtpScheduleStopTime = New System.Windows.Forms.DateTimePicker
        Me.dtpScheduleStartTime = New System.Windows.Forms.DateTimePicker
        Me.lblcScheduleStopTime = New System.Windows.Forms.Label
        Me.lblcSchedulerDescriontion = New System.Windows.Forms.Label
        Me.lblcSchedulestartTime = New System.Windows.Forms.Label
        Me.btnAddSchedule = New System.Windows.Forms.Button
        Me.cmbOfflineService = New System.Windows.Forms.ComboBox
        Me.dgvOfflineServiceSchedluer = New System.Windows.Forms.DataGridView
        Me.cmsClient = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ClientGetLogs = New System.Windows.Forms.ToolStripMenuItem
        Me.ClientGetInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.ClientView = New System.Windows.Forms.ToolStripMenuItem
        Me.LargeIconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SmallIconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tpCallCenter = New System.Windows.Forms.TabPage
        Me.tcCC = New System.Windows.Forms.TabControl
        Me.tpCallCenterMsgFormat = New System.Windows.Forms.TabPage
        Me.dgvCallCenterMsgFormat = New System.Windows.Forms.DataGridView
        Me.tpCallCenterMsgFilter = New System.Windows.Forms.TabPage
        Me.dgvCallCenterMsgFilter = New System.Windows.Forms.DataGridView
        Me.tbPhysicalLayerSetting = New System.Windows.Forms.TabPage
        Me.UcPhysicalLayerSetting1 = New RalmeTro.ucSetting
        Me.btnCCRefresh = New System.Windows.Forms.Button
        Me.chkCCAutoAdjust = New System.Windows.Forms.CheckBox
        Me.gbCallCenter = New System.Windows.Forms.GroupBox
        Me.lblccsp = New System.Windows.Forms.Label
        Me.dRecorder = New System.Windows.Forms.DateTimePicker
        Me.dCC = New System.Windows.Forms.DateTimePicker
        Me.lblcRecorder = New System.Windows.Forms.Label
        Me.lblcCC = New System.Windows.Forms.Label
        Me.lblCCSec = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ccShift = New System.Windows.Forms.NumericUpDown
        Me.lblcCCShiftTimeExample = New System.Windows.Forms.Label
        Me.lblCCMaxDefer = New System.Windows.Forms.Label
        Me.gbLog = New System.Windows.Forms.GroupBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblHighLog = New System.Windows.Forms.Label
        Me.lblMedLog = New System.Windows.Forms.Label
        Me.lblNoLog = New System.Windows.Forms.Label
        Me.HighRadioButton = New System.Windows.Forms.RadioButton
        Me.MedumRadioButton = New System.Windows.Forms.RadioButton
        Me.NoneRadioButton = New System.Windows.Forms.RadioButton
        Me.imlstLogs = New System.Windows.Forms.ImageList(Me.components)
        Me.tpIconWindow = New System.Windows.Forms.TabPage
        Me.gbIconWindow = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.gbIconWinShow = New System.Windows.Forms.GroupBox
        Me.AllRadioButton = New System.Windows.Forms.RadioButton
        Me.CidRadioButton = New System.Windows.Forms.RadioButton
        Me.DiallingRadioButton = New System.Windows.Forms.RadioButton
        Me.lblMinutes = New System.Windows.Forms.Label
        Me.LongtimeRadioButton = New System.Windows.Forms.RadioButton
        Me.LongTimeNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.gbIconWinSize = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblSizeH = New System.Windows.Forms.Label
        Me.lblSizeW = New System.Windows.Forms.Label
        Me.HeightNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.WidthNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.CustomSizeRadioButton = New System.Windows.Forms.RadioButton
        Me.DefaultSizeRadioButton = New System.Windows.Forms.RadioButton
        Me.TopmostCheckBox = New System.Windows.Forms.CheckBox
        Me.TransparentCheckBox = New System.Windows.Forms.CheckBox
        Me.chkShowIcon = New System.Windows.Forms.CheckBox
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.UcSettingManagement1 = New EvteTix.ucSettingManagement
        Me.gbStatus = New System.Windows.Forms.GroupBox
        Me.btnPrintSetup = New System.Windows.Forms.Button
        Me.lblcTimer = New System.Windows.Forms.Label
        Me.lblcSysTime = New System.Windows.Forms.Label
        Me.lblcTC = New System.Windows.Forms.Label
        Me.lblTimer = New System.Windows.Forms.Label
        Me.lblcSql = New System.Windows.Forms.Label
        Me.lblSysTime = New System.Windows.Forms.Label
        Me.lblTC = New System.Windows.Forms.Label
        Me.lblcDuration = New System.Windows.Forms.Label
        Me.btnSqlServer = New System.Windows.Forms.Button
        Me.lblSqlServerStatus = New System.Windows.Forms.Label
        Me.btnTC = New System.Windows.Forms.Button
        Me.lblDuration = New System.Windows.Forms.Label
        Me.gbdblClick = New System.Windows.Forms.GroupBox
        Me.rbProfPlay = New System.Windows.Forms.RadioButton
        Me.rbSimple = New System.Windows.Forms.RadioButton
        Me.chkAutoRun = New System.Windows.Forms.CheckBox
        Me.gbTA = New System.Windows.Forms.GroupBox
        Me.chkTAArchiveServer = New System.Windows.Forms.CheckBox
        Me.chkTARecordServer = New System.Windows.Forms.CheckBox
        Me.chkTAClient = New System.Windows.Forms.CheckBox
        Me.gbRecordsList = New System.Windows.Forms.GroupBox
        Me.chkDecodeFSK = New System.Windows.Forms.CheckBox
        Me.chkpoll = New System.Windows.Forms.CheckBox
        Me.gbLanguage = New System.Windows.Forms.GroupBox
        Me.rbFarsi = New System.Windows.Forms.RadioButton
        Me.rbEnglish = New System.Windows.Forms.RadioButton
        Me.tcMainSetting = New System.Windows.Forms.TabControl
        Me.tpEnterprise = New System.Windows.Forms.TabPage
        Me.btnDBApply = New System.Windows.Forms.Button
        Me.tcRecorderServers = New System.Windows.Forms.TabControl
        Me.tpOfflineRecordServer = New System.Windows.Forms.TabPage
        Me.dgvOfflineRecordServer = New DevComponents.DotNetBar.Controls.DataGridViewX
        Me.colstatus = New System.Windows.Forms.DataGridViewImageColumn
        Me.colIsActive = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.tpOfflineChannel = New System.Windows.Forms.TabPage
        Me.dgvOfflineChannel = New System.Windows.Forms.DataGridView
        Me.tpCartables = New System.Windows.Forms.TabPage
        Me.UcCartables1 = New Norvivex4CartableManagement.ucCartables
        Me.gbCardChannel = New System.Windows.Forms.GroupBox
        Me.btntvRefresh = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.tv = New System.Windows.Forms.TreeView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.opacityTrackBar = New System.Windows.Forms.TrackBar
        Me.lblcCards = New System.Windows.Forms.Label
        Me.chkNoChannel = New System.Windows.Forms.CheckBox
        Me.chkAllChannel = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.sfd = New System.Windows.Forms.SaveFileDialog
        Me.bw = New System.ComponentModel.BackgroundWorker
        Me.imlstChannelAccess = New System.Windows.Forms.ImageList(Me.components)
        Me.lblNotSave = New System.Windows.Forms.Label
        Me.nudNotSaveAlarm = New System.Windows.Forms.NumericUpDown
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.bwUsers = New System.ComponentModel.BackgroundWorker
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.bwGlobalRefresh = New System.ComponentModel.BackgroundWorker
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.tpSecurity.SuspendLayout()
        Me.pnlSecurity.SuspendLayout()
        Me.pnlPermissions.SuspendLayout()
        CType(Me.picPleaseWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPermissions.SuspendLayout()
        Me.tcPermision.SuspendLayout()
        Me.tbAllRecords.SuspendLayout()
        Me.tbCallCenter.SuspendLayout()
        Me.tbFax.SuspendLayout()
        Me.tbCartables.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbPhoneBook.SuspendLayout()
        CType(Me.dgvUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbUserSecurity.SuspendLayout()
        CType(Me.picSec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpArchiveServer.SuspendLayout()
        Me.tcArchiveServer.SuspendLayout()
        Me.tbArchiveGeneralSetting.SuspendLayout()
        Me.pnlArchiveServer.SuspendLayout()
        CType(Me.nudAchiveSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDeleteMinCall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMaxSqlRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picArchiveServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbScheduler.SuspendLayout()
        Me.gbNewScheduler.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvOfflineServiceSchedluer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsClient.SuspendLayout()
        Me.tpCallCenter.SuspendLayout()
        Me.tcCC.SuspendLayout()
        Me.tpCallCenterMsgFormat.SuspendLayout()
        CType(Me.dgvCallCenterMsgFormat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCallCenterMsgFilter.SuspendLayout()
        CType(Me.dgvCallCenterMsgFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbPhysicalLayerSetting.SuspendLayout()
        Me.gbCallCenter.SuspendLayout()
        CType(Me.ccShift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLog.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpIconWindow.SuspendLayout()
        Me.gbIconWindow.SuspendLayout()
        Me.gbIconWinShow.SuspendLayout()
        CType(Me.LongTimeNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbIconWinSize.SuspendLayout()
        CType(Me.HeightNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WidthNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGeneral.SuspendLayout()
        Me.gbStatus.SuspendLayout()
        Me.gbdblClick.SuspendLayout()
        Me.gbTA.SuspendLayout()
        Me.gbRecordsList.SuspendLayout()
        Me.gbLanguage.SuspendLayout()
        Me.tcMainSetting.SuspendLayout()
        Me.tpEnterprise.SuspendLayout()
        Me.tcRecorderServers.SuspendLayout()
        Me.tpOfflineRecordServer.SuspendLayout()
        CType(Me.dgvOfflineRecordServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOfflineChannel.SuspendLayout()
        CType(Me.dgvOfflineChannel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCartables.SuspendLayout()
        Me.gbCardChannel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.opacityTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNotSaveAlarm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(219, 508)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 0
        Me.OkButton.Text = "&Ok"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'DefaultButton
        '
        Me.DefaultButton.Location = New System.Drawing.Point(11, 508)
        Me.DefaultButton.Name = "DefaultButton"
        Me.DefaultButton.Size = New System.Drawing.Size(75, 23)
        Me.DefaultButton.TabIndex = 3
        Me.DefaultButton.Text = "&Default"
        Me.DefaultButton.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Explorer 001.ico")
        Me.ImageList1.Images.SetKeyName(1, "Check_24x24.png")
        Me.ImageList1.Images.SetKeyName(2, "Cancel_24x24.png")
        Me.ImageList1.Images.SetKeyName(3, "Synchronize_24x24.png")
        '
        'CancelSetting
        '
        Me.CancelSetting.Location = New System.Drawing.Point(300, 508)
        Me.CancelSetting.Name = "CancelSetting"
        Me.CancelSetting.Size = New System.Drawing.Size(75, 23)
        Me.CancelSetting.TabIndex = 1
        Me.CancelSetting.Text = "&Cancel"
        Me.CancelSetting.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Enabled = False
        Me.ApplyButton.Location = New System.Drawing.Point(381, 508)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(75, 23)
        Me.ApplyButton.TabIndex = 2
        Me.ApplyButton.Text = "&Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'tpSecurity
        '
        Me.tpSecurity.Controls.Add(Me.pnlSecurity)
        Me.tpSecurity.Location = New System.Drawing.Point(4, 23)
        Me.tpSecurity.Name = "tpSecurity"
        Me.tpSecurity.Size = New System.Drawing.Size(441, 463)
        Me.tpSecurity.TabIndex = 8
        Me.tpSecurity.Text = "کاربران"
        Me.tpSecurity.UseVisualStyleBackColor = True
        '
        'pnlSecurity
        '
        Me.pnlSecurity.Controls.Add(Me.pnlPermissions)
        Me.pnlSecurity.Controls.Add(Me.lblUserName)
        Me.pnlSecurity.Controls.Add(Me.btnChangePass)
        Me.pnlSecurity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSecurity.Location = New System.Drawing.Point(0, 0)
        Me.pnlSecurity.Name = "pnlSecurity"
        Me.pnlSecurity.Size = New System.Drawing.Size(441, 463)
        Me.pnlSecurity.TabIndex = 0
        '
        'pnlPermissions
        '
        Me.pnlPermissions.Controls.Add(Me.tvUser)
        Me.pnlPermissions.Controls.Add(Me.btnPasteAccess)
        Me.pnlPermissions.Controls.Add(Me.btnCopyAccesses)
        Me.pnlPermissions.Controls.Add(Me.txtUserPass)
        Me.pnlPermissions.Controls.Add(Me.btnSaveUser)
        Me.pnlPermissions.Controls.Add(Me.btnRemUser)
        Me.pnlPermissions.Controls.Add(Me.picPleaseWait)
        Me.pnlPermissions.Controls.Add(Me.btnNewUser)
        Me.pnlPermissions.Controls.Add(Me.gbPermissions)
        Me.pnlPermissions.Controls.Add(Me.ChkAdvanced)
        Me.pnlPermissions.Controls.Add(Me.txtUserName)
        Me.pnlPermissions.Controls.Add(Me.lblcPassword)
        Me.pnlPermissions.Controls.Add(Me.lblcUserName)
        Me.pnlPermissions.Controls.Add(Me.picSec)
        Me.pnlPermissions.Location = New System.Drawing.Point(3, 33)
        Me.pnlPermissions.Name = "pnlPermissions"
        Me.pnlPermissions.Size = New System.Drawing.Size(430, 427)
        Me.pnlPermissions.TabIndex = 1
        '
        'tvUser
        '
        Me.tvUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvUser.FullRowSelect = True
        Me.tvUser.HideSelection = False
        Me.tvUser.HotTracking = True
        Me.tvUser.ImageIndex = 0
        Me.tvUser.ImageList = Me.ImageList3
        Me.tvUser.Location = New System.Drawing.Point(275, 3)
        Me.tvUser.Name = "tvUser"
        Me.tvUser.SelectedImageIndex = 1
        Me.tvUser.Size = New System.Drawing.Size(149, 127)
        Me.tvUser.TabIndex = 44
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "User_256x256.png")
        Me.ImageList3.Images.SetKeyName(1, "Recovered_Png_94.PNG")
        Me.ImageList3.Images.SetKeyName(2, "User_Con.png")
        '
        'btnPasteAccess
        '
        Me.btnPasteAccess.Enabled = False
        Me.btnPasteAccess.Location = New System.Drawing.Point(175, 107)
        Me.btnPasteAccess.Name = "btnPasteAccess"
        Me.btnPasteAccess.Size = New System.Drawing.Size(96, 23)
        Me.btnPasteAccess.TabIndex = 6
        Me.btnPasteAccess.Text = "Paste Accesses"
        Me.btnPasteAccess.UseVisualStyleBackColor = True
        '
        'btnCopyAccesses
        '
        Me.btnCopyAccesses.Location = New System.Drawing.Point(73, 108)
        Me.btnCopyAccesses.Name = "btnCopyAccesses"
        Me.btnCopyAccesses.Size = New System.Drawing.Size(96, 23)
        Me.btnCopyAccesses.TabIndex = 5
        Me.btnCopyAccesses.Text = "Copy Accesses"
        Me.btnCopyAccesses.UseVisualStyleBackColor = True
        '
        'txtUserPass
        '
        Me.txtUserPass.Location = New System.Drawing.Point(73, 46)
        Me.txtUserPass.Name = "txtUserPass"
        Me.txtUserPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtUserPass.Size = New System.Drawing.Size(197, 21)
        Me.txtUserPass.TabIndex = 4
        Me.txtUserPass.UseSystemPasswordChar = True
        '
        'btnSaveUser
        '
        Me.btnSaveUser.Enabled = False
        Me.btnSaveUser.Location = New System.Drawing.Point(248, 404)
        Me.btnSaveUser.Name = "btnSaveUser"
        Me.btnSaveUser.Size = New System.Drawing.Size(73, 22)
        Me.btnSaveUser.TabIndex = 8
        Me.btnSaveUser.Text = "&Save "
        Me.btnSaveUser.UseVisualStyleBackColor = True
        '
        'btnRemUser
        '
        Me.btnRemUser.Enabled = False
        Me.btnRemUser.Location = New System.Drawing.Point(142, 404)
        Me.btnRemUser.Name = "btnRemUser"
        Me.btnRemUser.Size = New System.Drawing.Size(100, 22)
        Me.btnRemUser.TabIndex = 11
        Me.btnRemUser.Text = "Re&move User  Del"
        Me.btnRemUser.UseVisualStyleBackColor = True
        '
        'picPleaseWait
        '
        Me.picPleaseWait.Image = CType(resources.GetObject("picPleaseWait.Image"), System.Drawing.Image)
        Me.picPleaseWait.Location = New System.Drawing.Point(329, 46)
        Me.picPleaseWait.Name = "picPleaseWait"
        Me.picPleaseWait.Size = New System.Drawing.Size(44, 47)
        Me.picPleaseWait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPleaseWait.TabIndex = 5
        Me.picPleaseWait.TabStop = False
        '
        'btnNewUser
        '
        Me.btnNewUser.Enabled = False
        Me.btnNewUser.Location = New System.Drawing.Point(10, 405)
        Me.btnNewUser.Name = "btnNewUser"
        Me.btnNewUser.Size = New System.Drawing.Size(86, 22)
        Me.btnNewUser.TabIndex = 10
        Me.btnNewUser.Text = "&New User    F3"
        Me.btnNewUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewUser.UseVisualStyleBackColor = True
        '
        'gbPermissions
        '
        Me.gbPermissions.Controls.Add(Me.chkAccesstoProgramFolder)
        Me.gbPermissions.Controls.Add(Me.chkFullControl)
        Me.gbPermissions.Controls.Add(Me.chkRLStatus)
        Me.gbPermissions.Controls.Add(Me.chkAcOnliePlay)
        Me.gbPermissions.Controls.Add(Me.chkWebSetting)
        Me.gbPermissions.Controls.Add(Me.chkAccessToIconWindows)
        Me.gbPermissions.Controls.Add(Me.chkAcSetting)
        Me.gbPermissions.Controls.Add(Me.tcPermision)
        Me.gbPermissions.Controls.Add(Me.chkAccessToLog)
        Me.gbPermissions.Controls.Add(Me.chkAccessToServiceManager)
        Me.gbPermissions.Controls.Add(Me.chkHardwareMaintenance)
        Me.gbPermissions.Enabled = False
        Me.gbPermissions.Location = New System.Drawing.Point(10, 132)
        Me.gbPermissions.Name = "gbPermissions"
        Me.gbPermissions.Size = New System.Drawing.Size(420, 270)
        Me.gbPermissions.TabIndex = 7
        Me.gbPermissions.TabStop = False
        Me.gbPermissions.Text = "دسترسی"
        '
        'chkAccesstoProgramFolder
        '
        Me.chkAccesstoProgramFolder.AutoSize = True
        Me.chkAccesstoProgramFolder.Location = New System.Drawing.Point(215, 80)
        Me.chkAccesstoProgramFolder.Name = "chkAccesstoProgramFolder"
        Me.chkAccesstoProgramFolder.Size = New System.Drawing.Size(148, 17)
        Me.chkAccesstoProgramFolder.TabIndex = 8
        Me.chkAccesstoProgramFolder.Text = "Access to Program Folder"
        Me.chkAccesstoProgramFolder.UseVisualStyleBackColor = True
        '
        'chkFullControl
        '
        Me.chkFullControl.AutoSize = True
        Me.chkFullControl.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkFullControl.ForeColor = System.Drawing.Color.Blue
        Me.chkFullControl.Location = New System.Drawing.Point(6, 20)
        Me.chkFullControl.Name = "chkFullControl"
        Me.chkFullControl.Size = New System.Drawing.Size(107, 17)
        Me.chkFullControl.TabIndex = 0
        Me.chkFullControl.Text = "دسترسی کامل"
        Me.chkFullControl.UseVisualStyleBackColor = True
        '
        'chkRLStatus
        '
        Me.chkRLStatus.AutoSize = True
        Me.chkRLStatus.ForeColor = System.Drawing.Color.Blue
        Me.chkRLStatus.Location = New System.Drawing.Point(6, 99)
        Me.chkRLStatus.Name = "chkRLStatus"
        Me.chkRLStatus.Size = New System.Drawing.Size(106, 17)
        Me.chkRLStatus.TabIndex = 3
        Me.chkRLStatus.Text = "Access to Status"
        Me.chkRLStatus.UseVisualStyleBackColor = True
        '
        'chkAcOnliePlay
        '
        Me.chkAcOnliePlay.AutoSize = True
        Me.chkAcOnliePlay.ForeColor = System.Drawing.Color.Blue
        Me.chkAcOnliePlay.Location = New System.Drawing.Point(6, 40)
        Me.chkAcOnliePlay.Name = "chkAcOnliePlay"
        Me.chkAcOnliePlay.Size = New System.Drawing.Size(125, 17)
        Me.chkAcOnliePlay.TabIndex = 2
        Me.chkAcOnliePlay.Text = "Access to OnlinePlay"
        Me.chkAcOnliePlay.UseVisualStyleBackColor = True
        '
        'chkWebSetting
        '
        Me.chkWebSetting.AutoSize = True
        Me.chkWebSetting.Location = New System.Drawing.Point(215, 101)
        Me.chkWebSetting.Name = "chkWebSetting"
        Me.chkWebSetting.Size = New System.Drawing.Size(131, 17)
        Me.chkWebSetting.TabIndex = 9
        Me.chkWebSetting.Text = "Access to WebSetting"
        Me.chkWebSetting.UseVisualStyleBackColor = True
        '
        'chkAccessToIconWindows
        '
        Me.chkAccessToIconWindows.AutoSize = True
        Me.chkAccessToIconWindows.Location = New System.Drawing.Point(215, 19)
        Me.chkAccessToIconWindows.Name = "chkAccessToIconWindows"
        Me.chkAccessToIconWindows.Size = New System.Drawing.Size(139, 17)
        Me.chkAccessToIconWindows.TabIndex = 6
        Me.chkAccessToIconWindows.Text = "Access to IconWindows"
        Me.chkAccessToIconWindows.UseVisualStyleBackColor = True
        '
        'chkAcSetting
        '
        Me.chkAcSetting.AutoSize = True
        Me.chkAcSetting.Location = New System.Drawing.Point(215, 40)
        Me.chkAcSetting.Name = "chkAcSetting"
        Me.chkAcSetting.Size = New System.Drawing.Size(109, 17)
        Me.chkAcSetting.TabIndex = 6
        Me.chkAcSetting.Text = "Access to Setting"
        Me.chkAcSetting.UseVisualStyleBackColor = True
        '
        'tcPermision
        '
        Me.tcPermision.Controls.Add(Me.tbAllRecords)
        Me.tcPermision.Controls.Add(Me.tbCallCenter)
        Me.tcPermision.Controls.Add(Me.tbFax)
        Me.tcPermision.Controls.Add(Me.tbCartables)
        Me.tcPermision.Controls.Add(Me.tbPhoneBook)
        Me.tcPermision.Controls.Add(Me.tbUserSecurity)
        Me.tcPermision.Location = New System.Drawing.Point(6, 122)
        Me.tcPermision.Multiline = True
        Me.tcPermision.Name = "tcPermision"
        Me.tcPermision.SelectedIndex = 0
        Me.tcPermision.Size = New System.Drawing.Size(408, 144)
        Me.tcPermision.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tcPermision.TabIndex = 0
        '
        'tbAllRecords
        '
        Me.tbAllRecords.Controls.Add(Me.chkRLPlay)
        Me.tbAllRecords.Controls.Add(Me.chkRLAll)
        Me.tbAllRecords.Controls.Add(Me.chkRLDelete)
        Me.tbAllRecords.Controls.Add(Me.chkRLRead)
        Me.tbAllRecords.Controls.Add(Me.chkRLEdit)
        Me.tbAllRecords.Location = New System.Drawing.Point(4, 22)
        Me.tbAllRecords.Name = "tbAllRecords"
        Me.tbAllRecords.Padding = New System.Windows.Forms.Padding(3)
        Me.tbAllRecords.Size = New System.Drawing.Size(400, 118)
        Me.tbAllRecords.TabIndex = 0
        Me.tbAllRecords.Text = "All Records"
        Me.tbAllRecords.UseVisualStyleBackColor = True
        '
        'chkRLPlay
        '
        Me.chkRLPlay.AutoSize = True
        Me.chkRLPlay.Location = New System.Drawing.Point(9, 98)
        Me.chkRLPlay.Name = "chkRLPlay"
        Me.chkRLPlay.Size = New System.Drawing.Size(46, 17)
        Me.chkRLPlay.TabIndex = 4
        Me.chkRLPlay.Text = "Play"
        Me.chkRLPlay.UseVisualStyleBackColor = True
        '
        'chkRLAll
        '
        Me.chkRLAll.AutoSize = True
        Me.chkRLAll.Location = New System.Drawing.Point(9, 6)
        Me.chkRLAll.Name = "chkRLAll"
        Me.chkRLAll.Size = New System.Drawing.Size(40, 17)
        Me.chkRLAll.TabIndex = 0
        Me.chkRLAll.Text = "All "
        Me.chkRLAll.UseVisualStyleBackColor = True
        '
        'chkRLDelete
        '
        Me.chkRLDelete.AutoSize = True
        Me.chkRLDelete.Location = New System.Drawing.Point(9, 52)
        Me.chkRLDelete.Name = "chkRLDelete"
        Me.chkRLDelete.Size = New System.Drawing.Size(91, 17)
        Me.chkRLDelete.TabIndex = 2
        Me.chkRLDelete.Text = "Delete && Lock"
        Me.chkRLDelete.UseVisualStyleBackColor = True
        '
        'chkRLRead
        '
        Me.chkRLRead.AutoSize = True
        Me.chkRLRead.Location = New System.Drawing.Point(9, 29)
        Me.chkRLRead.Name = "chkRLRead"
        Me.chkRLRead.Size = New System.Drawing.Size(51, 17)
        Me.chkRLRead.TabIndex = 1
        Me.chkRLRead.Text = "Read"
        Me.chkRLRead.UseVisualStyleBackColor = True
        '
        'chkRLEdit
        '
        Me.chkRLEdit.AutoSize = True
        Me.chkRLEdit.Location = New System.Drawing.Point(9, 75)
        Me.chkRLEdit.Name = "chkRLEdit"
        Me.chkRLEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkRLEdit.TabIndex = 3
        Me.chkRLEdit.Text = "Edit"
        Me.chkRLEdit.UseVisualStyleBackColor = True
        '
        'tbCallCenter
        '
        Me.tbCallCenter.Controls.Add(Me.chkCCPlay)
        Me.tbCallCenter.Controls.Add(Me.chkCCAll)
        Me.tbCallCenter.Controls.Add(Me.chkCcDelete)
        Me.tbCallCenter.Controls.Add(Me.chkCCRead)
        Me.tbCallCenter.Controls.Add(Me.chkCCEdit)
        Me.tbCallCenter.Location = New System.Drawing.Point(4, 22)
        Me.tbCallCenter.Name = "tbCallCenter"
        Me.tbCallCenter.Padding = New System.Windows.Forms.Padding(3)
        Me.tbCallCenter.Size = New System.Drawing.Size(400, 118)
        Me.tbCallCenter.TabIndex = 1
        Me.tbCallCenter.Text = "Call Center"
        Me.tbCallCenter.UseVisualStyleBackColor = True
        '
        'chkCCPlay
        '
        Me.chkCCPlay.AutoSize = True
        Me.chkCCPlay.Location = New System.Drawing.Point(9, 98)
        Me.chkCCPlay.Name = "chkCCPlay"
        Me.chkCCPlay.Size = New System.Drawing.Size(46, 17)
        Me.chkCCPlay.TabIndex = 22
        Me.chkCCPlay.Text = "Play"
        Me.chkCCPlay.UseVisualStyleBackColor = True
        '
        'chkCCAll
        '
        Me.chkCCAll.AutoSize = True
        Me.chkCCAll.Location = New System.Drawing.Point(9, 6)
        Me.chkCCAll.Name = "chkCCAll"
        Me.chkCCAll.Size = New System.Drawing.Size(40, 17)
        Me.chkCCAll.TabIndex = 19
        Me.chkCCAll.Text = "All "
        Me.chkCCAll.UseVisualStyleBackColor = True
        '
        'chkCcDelete
        '
        Me.chkCcDelete.AutoSize = True
        Me.chkCcDelete.Location = New System.Drawing.Point(9, 52)
        Me.chkCcDelete.Name = "chkCcDelete"
        Me.chkCcDelete.Size = New System.Drawing.Size(57, 17)
        Me.chkCcDelete.TabIndex = 21
        Me.chkCcDelete.Text = "Delete"
        Me.chkCcDelete.UseVisualStyleBackColor = True
        '
        'chkCCRead
        '
        Me.chkCCRead.AutoSize = True
        Me.chkCCRead.Location = New System.Drawing.Point(9, 29)
        Me.chkCCRead.Name = "chkCCRead"
        Me.chkCCRead.Size = New System.Drawing.Size(51, 17)
        Me.chkCCRead.TabIndex = 20
        Me.chkCCRead.Text = "Read"
        Me.chkCCRead.UseVisualStyleBackColor = True
        '
        'chkCCEdit
        '
        Me.chkCCEdit.AutoSize = True
        Me.chkCCEdit.Location = New System.Drawing.Point(9, 75)
        Me.chkCCEdit.Name = "chkCCEdit"
        Me.chkCCEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkCCEdit.TabIndex = 24
        Me.chkCCEdit.Text = "Edit"
        Me.chkCCEdit.UseVisualStyleBackColor = True
        '
        'tbFax
        '
        Me.tbFax.Controls.Add(Me.chkFaxPlay)
        Me.tbFax.Controls.Add(Me.chkFaxAll)
        Me.tbFax.Controls.Add(Me.chkFaxDelete)
        Me.tbFax.Controls.Add(Me.chkFaxRead)
        Me.tbFax.Controls.Add(Me.chkFaxEdit)
        Me.tbFax.Location = New System.Drawing.Point(4, 22)
        Me.tbFax.Name = "tbFax"
        Me.tbFax.Padding = New System.Windows.Forms.Padding(3)
        Me.tbFax.Size = New System.Drawing.Size(400, 118)
        Me.tbFax.TabIndex = 2
        Me.tbFax.Text = "Fax"
        Me.tbFax.UseVisualStyleBackColor = True
        '
        'chkFaxPlay
        '
        Me.chkFaxPlay.AutoSize = True
        Me.chkFaxPlay.Location = New System.Drawing.Point(9, 98)
        Me.chkFaxPlay.Name = "chkFaxPlay"
        Me.chkFaxPlay.Size = New System.Drawing.Size(46, 17)
        Me.chkFaxPlay.TabIndex = 22
        Me.chkFaxPlay.Text = "Play"
        Me.chkFaxPlay.UseVisualStyleBackColor = True
        '
        'chkFaxAll
        '
        Me.chkFaxAll.AutoSize = True
        Me.chkFaxAll.Location = New System.Drawing.Point(9, 6)
        Me.chkFaxAll.Name = "chkFaxAll"
        Me.chkFaxAll.Size = New System.Drawing.Size(40, 17)
        Me.chkFaxAll.TabIndex = 19
        Me.chkFaxAll.Text = "All "
        Me.chkFaxAll.UseVisualStyleBackColor = True
        '
        'chkFaxDelete
        '
        Me.chkFaxDelete.AutoSize = True
        Me.chkFaxDelete.Location = New System.Drawing.Point(9, 52)
        Me.chkFaxDelete.Name = "chkFaxDelete"
        Me.chkFaxDelete.Size = New System.Drawing.Size(91, 17)
        Me.chkFaxDelete.TabIndex = 21
        Me.chkFaxDelete.Text = "Delete && Lock"
        Me.chkFaxDelete.UseVisualStyleBackColor = True
        '
        'chkFaxRead
        '
        Me.chkFaxRead.AutoSize = True
        Me.chkFaxRead.Location = New System.Drawing.Point(9, 29)
        Me.chkFaxRead.Name = "chkFaxRead"
        Me.chkFaxRead.Size = New System.Drawing.Size(51, 17)
        Me.chkFaxRead.TabIndex = 20
        Me.chkFaxRead.Text = "Read"
        Me.chkFaxRead.UseVisualStyleBackColor = True
        '
        'chkFaxEdit
        '
        Me.chkFaxEdit.AutoSize = True
        Me.chkFaxEdit.Location = New System.Drawing.Point(9, 75)
        Me.chkFaxEdit.Name = "chkFaxEdit"
        Me.chkFaxEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkFaxEdit.TabIndex = 24
        Me.chkFaxEdit.Text = "Edit"
        Me.chkFaxEdit.UseVisualStyleBackColor = True
        '
        'tbCartables
        '
        Me.tbCartables.Controls.Add(Me.chkAddCartable)
        Me.tbCartables.Controls.Add(Me.chkAllCartables)
        Me.tbCartables.Controls.Add(Me.dgv)
        Me.tbCartables.Location = New System.Drawing.Point(4, 22)
        Me.tbCartables.Name = "tbCartables"
        Me.tbCartables.Size = New System.Drawing.Size(400, 118)
        Me.tbCartables.TabIndex = 3
        Me.tbCartables.Text = "Cartables"
        Me.tbCartables.UseVisualStyleBackColor = True
        '
        'chkAddCartable
        '
        Me.chkAddCartable.AutoSize = True
        Me.chkAddCartable.Location = New System.Drawing.Point(7, 3)
        Me.chkAddCartable.Name = "chkAddCartable"
        Me.chkAddCartable.Size = New System.Drawing.Size(162, 17)
        Me.chkAddCartable.TabIndex = 6
        Me.chkAddCartable.Text = "Access to Add New Cartable"
        Me.chkAddCartable.UseVisualStyleBackColor = True
        '
        'chkAllCartables
        '
        Me.chkAllCartables.AutoSize = True
        Me.chkAllCartables.Location = New System.Drawing.Point(205, 3)
        Me.chkAllCartables.Name = "chkAllCartables"
        Me.chkAllCartables.Size = New System.Drawing.Size(103, 17)
        Me.chkAllCartables.TabIndex = 5
        Me.chkAllCartables.Text = "chk All cartables"
        Me.chkAllCartables.UseVisualStyleBackColor = True
        Me.chkAllCartables.Visible = False
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgv.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colname, Me.colAll, Me.colRead, Me.colEdit, Me.colDelete, Me.colPlay})
        Me.dgv.EnableHeadersVisualStyles = False
        Me.dgv.GridColor = System.Drawing.Color.DarkGray
        Me.dgv.Location = New System.Drawing.Point(0, 20)
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgv.RowHeadersVisible = False
        Me.dgv.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgv.ShowEditingIcon = False
        Me.dgv.Size = New System.Drawing.Size(399, 98)
        Me.dgv.TabIndex = 4
        '
        'colname
        '
        Me.colname.HeaderText = "نام کارتابل"
        Me.colname.Name = "colname"
        Me.colname.ReadOnly = True
        '
        'colAll
        '
        Me.colAll.HeaderText = "همه"
        Me.colAll.Name = "colAll"
        Me.colAll.ReadOnly = True
        Me.colAll.Width = 30
        '
        'colRead
        '
        Me.colRead.HeaderText = "مشاهده"
        Me.colRead.Name = "colRead"
        Me.colRead.ReadOnly = True
        Me.colRead.Width = 50
        '
        'colEdit
        '
        Me.colEdit.HeaderText = "ویرایش"
        Me.colEdit.Name = "colEdit"
        Me.colEdit.ReadOnly = True
        Me.colEdit.Width = 40
        '
        'colDelete
        '
        Me.colDelete.HeaderText = "Delete"
        Me.colDelete.Name = "colDelete"
        Me.colDelete.ReadOnly = True
        Me.colDelete.Width = 40
        '
        'colPlay
        '
        Me.colPlay.HeaderText = "پخش"
        Me.colPlay.Name = "colPlay"
        Me.colPlay.ReadOnly = True
        Me.colPlay.Width = 35
        '
        'tbPhoneBook
        '
        Me.tbPhoneBook.Controls.Add(Me.dgvUsers)
        Me.tbPhoneBook.Controls.Add(Me.chkPBLimited)
        Me.tbPhoneBook.Controls.Add(Me.chkPBEdit)
        Me.tbPhoneBook.Controls.Add(Me.chkPBDelete)
        Me.tbPhoneBook.Controls.Add(Me.chkPBAll)
        Me.tbPhoneBook.Controls.Add(Me.chkPBRead)
        Me.tbPhoneBook.Location = New System.Drawing.Point(4, 22)
        Me.tbPhoneBook.Name = "tbPhoneBook"
        Me.tbPhoneBook.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPhoneBook.Size = New System.Drawing.Size(400, 118)
        Me.tbPhoneBook.TabIndex = 4
        Me.tbPhoneBook.Text = "PhoneBook"
        Me.tbPhoneBook.UseVisualStyleBackColor = True
        '
        'dgvUsers
        '
        Me.dgvUsers.AllowUserToAddRows = False
        Me.dgvUsers.AllowUserToDeleteRows = False
        Me.dgvUsers.AllowUserToResizeRows = False
        Me.dgvUsers.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvUsers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvUsers.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvUsers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvUsers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUsers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewCheckBoxColumn1, Me.DataGridViewCheckBoxColumn2, Me.DataGridViewCheckBoxColumn3, Me.DataGridViewCheckBoxColumn4})
        Me.dgvUsers.EnableHeadersVisualStyles = False
        Me.dgvUsers.GridColor = System.Drawing.Color.DarkGray
        Me.dgvUsers.Location = New System.Drawing.Point(122, 6)
        Me.dgvUsers.Name = "dgvUsers"
        Me.dgvUsers.ReadOnly = True
        Me.dgvUsers.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgvUsers.RowHeadersVisible = False
        Me.dgvUsers.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgvUsers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvUsers.ShowEditingIcon = False
        Me.dgvUsers.Size = New System.Drawing.Size(264, 98)
        Me.dgvUsers.TabIndex = 15
        Me.dgvUsers.Visible = False
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "نام ایجاد کننده"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "همه"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.ReadOnly = True
        Me.DataGridViewCheckBoxColumn1.Width = 30
        '
        'DataGridViewCheckBoxColumn2
        '
        Me.DataGridViewCheckBoxColumn2.HeaderText = "مشاهده"
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.ReadOnly = True
        Me.DataGridViewCheckBoxColumn2.Width = 50
        '
        'DataGridViewCheckBoxColumn3
        '
        Me.DataGridViewCheckBoxColumn3.HeaderText = "ویرایش"
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.ReadOnly = True
        Me.DataGridViewCheckBoxColumn3.Width = 40
        '
        'DataGridViewCheckBoxColumn4
        '
        Me.DataGridViewCheckBoxColumn4.HeaderText = "Delete"
        Me.DataGridViewCheckBoxColumn4.Name = "DataGridViewCheckBoxColumn4"
        Me.DataGridViewCheckBoxColumn4.ReadOnly = True
        Me.DataGridViewCheckBoxColumn4.Width = 40
        '
        'chkPBLimited
        '
        Me.chkPBLimited.AutoSize = True
        Me.chkPBLimited.Location = New System.Drawing.Point(9, 95)
        Me.chkPBLimited.Name = "chkPBLimited"
        Me.chkPBLimited.Size = New System.Drawing.Size(59, 17)
        Me.chkPBLimited.TabIndex = 14
        Me.chkPBLimited.Text = "Limited"
        Me.chkPBLimited.UseVisualStyleBackColor = True
        Me.chkPBLimited.Visible = False
        '
        'chkPBEdit
        '
        Me.chkPBEdit.AutoSize = True
        Me.chkPBEdit.Location = New System.Drawing.Point(9, 75)
        Me.chkPBEdit.Name = "chkPBEdit"
        Me.chkPBEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkPBEdit.TabIndex = 14
        Me.chkPBEdit.Text = "Edit"
        Me.chkPBEdit.UseVisualStyleBackColor = True
        '
        'chkPBDelete
        '
        Me.chkPBDelete.AutoSize = True
        Me.chkPBDelete.Location = New System.Drawing.Point(9, 52)
        Me.chkPBDelete.Name = "chkPBDelete"
        Me.chkPBDelete.Size = New System.Drawing.Size(57, 17)
        Me.chkPBDelete.TabIndex = 13
        Me.chkPBDelete.Text = "Delete"
        Me.chkPBDelete.UseVisualStyleBackColor = True
        '
        'chkPBAll
        '
        Me.chkPBAll.AutoSize = True
        Me.chkPBAll.Location = New System.Drawing.Point(9, 6)
        Me.chkPBAll.Name = "chkPBAll"
        Me.chkPBAll.Size = New System.Drawing.Size(37, 17)
        Me.chkPBAll.TabIndex = 11
        Me.chkPBAll.Text = "All"
        Me.chkPBAll.UseVisualStyleBackColor = True
        '
        'chkPBRead
        '
        Me.chkPBRead.AutoSize = True
        Me.chkPBRead.Location = New System.Drawing.Point(9, 29)
        Me.chkPBRead.Name = "chkPBRead"
        Me.chkPBRead.Size = New System.Drawing.Size(51, 17)
        Me.chkPBRead.TabIndex = 12
        Me.chkPBRead.Text = "Read"
        Me.chkPBRead.UseVisualStyleBackColor = True
        '
        'tbUserSecurity
        '
        Me.tbUserSecurity.Controls.Add(Me.chkSAll)
        Me.tbUserSecurity.Controls.Add(Me.chkSRemove)
        Me.tbUserSecurity.Controls.Add(Me.chkChangePassword)
        Me.tbUserSecurity.Controls.Add(Me.chkSCreate)
        Me.tbUserSecurity.Location = New System.Drawing.Point(4, 22)
        Me.tbUserSecurity.Name = "tbUserSecurity"
        Me.tbUserSecurity.Padding = New System.Windows.Forms.Padding(3)
        Me.tbUserSecurity.Size = New System.Drawing.Size(400, 118)
        Me.tbUserSecurity.TabIndex = 5
        Me.tbUserSecurity.Text = "User && Security"
        Me.tbUserSecurity.UseVisualStyleBackColor = True
        '
        'chkSAll
        '
        Me.chkSAll.AutoSize = True
        Me.chkSAll.Location = New System.Drawing.Point(9, 6)
        Me.chkSAll.Name = "chkSAll"
        Me.chkSAll.Size = New System.Drawing.Size(37, 17)
        Me.chkSAll.TabIndex = 16
        Me.chkSAll.Text = "All"
        Me.chkSAll.UseVisualStyleBackColor = True
        '
        'chkSRemove
        '
        Me.chkSRemove.AutoSize = True
        Me.chkSRemove.Location = New System.Drawing.Point(9, 29)
        Me.chkSRemove.Name = "chkSRemove"
        Me.chkSRemove.Size = New System.Drawing.Size(65, 17)
        Me.chkSRemove.TabIndex = 17
        Me.chkSRemove.Text = "Remove"
        Me.chkSRemove.UseVisualStyleBackColor = True
        '
        'chkChangePassword
        '
        Me.chkChangePassword.AutoSize = True
        Me.chkChangePassword.Location = New System.Drawing.Point(9, 75)
        Me.chkChangePassword.Name = "chkChangePassword"
        Me.chkChangePassword.Size = New System.Drawing.Size(115, 17)
        Me.chkChangePassword.TabIndex = 18
        Me.chkChangePassword.Text = "Change  password"
        Me.chkChangePassword.UseVisualStyleBackColor = True
        '
        'chkSCreate
        '
        Me.chkSCreate.AutoSize = True
        Me.chkSCreate.Location = New System.Drawing.Point(9, 52)
        Me.chkSCreate.Name = "chkSCreate"
        Me.chkSCreate.Size = New System.Drawing.Size(90, 17)
        Me.chkSCreate.TabIndex = 18
        Me.chkSCreate.Text = "Create && Edit"
        Me.chkSCreate.UseVisualStyleBackColor = True
        '
        'chkAccessToLog
        '
        Me.chkAccessToLog.AutoSize = True
        Me.chkAccessToLog.Location = New System.Drawing.Point(215, 61)
        Me.chkAccessToLog.Name = "chkAccessToLog"
        Me.chkAccessToLog.Size = New System.Drawing.Size(92, 17)
        Me.chkAccessToLog.TabIndex = 7
        Me.chkAccessToLog.Text = "Access to Log"
        Me.chkAccessToLog.UseVisualStyleBackColor = True
        '
        'chkAccessToServiceManager
        '
        Me.chkAccessToServiceManager.AutoSize = True
        Me.chkAccessToServiceManager.ForeColor = System.Drawing.Color.Blue
        Me.chkAccessToServiceManager.Location = New System.Drawing.Point(6, 61)
        Me.chkAccessToServiceManager.Name = "chkAccessToServiceManager"
        Me.chkAccessToServiceManager.Size = New System.Drawing.Size(167, 17)
        Me.chkAccessToServiceManager.TabIndex = 4
        Me.chkAccessToServiceManager.Text = "Access to Service Monotoring"
        Me.chkAccessToServiceManager.UseVisualStyleBackColor = True
        '
        'chkHardwareMaintenance
        '
        Me.chkHardwareMaintenance.AutoSize = True
        Me.chkHardwareMaintenance.ForeColor = System.Drawing.Color.Blue
        Me.chkHardwareMaintenance.Location = New System.Drawing.Point(6, 80)
        Me.chkHardwareMaintenance.Name = "chkHardwareMaintenance"
        Me.chkHardwareMaintenance.Size = New System.Drawing.Size(183, 17)
        Me.chkHardwareMaintenance.TabIndex = 5
        Me.chkHardwareMaintenance.Text = "Access to HardwareMaintenance"
        Me.chkHardwareMaintenance.UseVisualStyleBackColor = True
        '
        'ChkAdvanced
        '
        Me.ChkAdvanced.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkAdvanced.Enabled = False
        Me.ChkAdvanced.Location = New System.Drawing.Point(327, 404)
        Me.ChkAdvanced.Name = "ChkAdvanced"
        Me.ChkAdvanced.Size = New System.Drawing.Size(100, 22)
        Me.ChkAdvanced.TabIndex = 9
        Me.ChkAdvanced.Text = "Advanced>>"
        Me.ChkAdvanced.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkAdvanced.UseVisualStyleBackColor = True
        '
        'txtUserName
        '
        Me.txtUserName.Location = New System.Drawing.Point(73, 19)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(198, 21)
        Me.txtUserName.TabIndex = 2
        '
        'lblcPassword
        '
        Me.lblcPassword.AutoSize = True
        Me.lblcPassword.Location = New System.Drawing.Point(7, 49)
        Me.lblcPassword.Name = "lblcPassword"
        Me.lblcPassword.Size = New System.Drawing.Size(57, 13)
        Me.lblcPassword.TabIndex = 3
        Me.lblcPassword.Text = "Password:"
        '
        'lblcUserName
        '
        Me.lblcUserName.AutoSize = True
        Me.lblcUserName.Location = New System.Drawing.Point(9, 22)
        Me.lblcUserName.Name = "lblcUserName"
        Me.lblcUserName.Size = New System.Drawing.Size(63, 13)
        Me.lblcUserName.TabIndex = 1
        Me.lblcUserName.Text = "User Name:"
        '
        'picSec
        '
        Me.picSec.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picSec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picSec.Location = New System.Drawing.Point(0, 0)
        Me.picSec.Name = "picSec"
        Me.picSec.Size = New System.Drawing.Size(430, 427)
        Me.picSec.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picSec.TabIndex = 43
        Me.picSec.TabStop = False
        Me.picSec.Visible = False
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(16, 11)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(45, 13)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "No User"
        '
        'btnChangePass
        '
        Me.btnChangePass.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnChangePass.ImageIndex = 1
        Me.btnChangePass.Location = New System.Drawing.Point(140, 5)
        Me.btnChangePass.Name = "btnChangePass"
        Me.btnChangePass.Size = New System.Drawing.Size(134, 24)
        Me.btnChangePass.TabIndex = 0
        Me.btnChangePass.Text = "Change your Password"
        Me.btnChangePass.UseVisualStyleBackColor = True
        '
        'tpArchiveServer
        '
        Me.tpArchiveServer.Controls.Add(Me.tcArchiveServer)
        Me.tpArchiveServer.ImageKey = "Irprops 003.ico"
        Me.tpArchiveServer.Location = New System.Drawing.Point(4, 23)
        Me.tpArchiveServer.Name = "tpArchiveServer"
        Me.tpArchiveServer.Size = New System.Drawing.Size(441, 463)
        Me.tpArchiveServer.TabIndex = 3
        Me.tpArchiveServer.Text = "آرشیو سرور"
        Me.tpArchiveServer.UseVisualStyleBackColor = True
        '
        'tcArchiveServer
        '
        Me.tcArchiveServer.Controls.Add(Me.tbArchiveGeneralSetting)
        Me.tcArchiveServer.Controls.Add(Me.tbScheduler)
        Me.tcArchiveServer.Location = New System.Drawing.Point(3, 3)
        Me.tcArchiveServer.Name = "tcArchiveServer"
        Me.tcArchiveServer.SelectedIndex = 0
        Me.tcArchiveServer.Size = New System.Drawing.Size(431, 460)
        Me.tcArchiveServer.TabIndex = 35
        '
        'tbArchiveGeneralSetting
        '
        Me.tbArchiveGeneralSetting.Controls.Add(Me.pnlArchiveServer)
        Me.tbArchiveGeneralSetting.Location = New System.Drawing.Point(4, 22)
        Me.tbArchiveGeneralSetting.Name = "tbArchiveGeneralSetting"
        Me.tbArchiveGeneralSetting.Padding = New System.Windows.Forms.Padding(3)
        Me.tbArchiveGeneralSetting.Size = New System.Drawing.Size(423, 434)
        Me.tbArchiveGeneralSetting.TabIndex = 0
        Me.tbArchiveGeneralSetting.Text = "General Setting"
        Me.tbArchiveGeneralSetting.UseVisualStyleBackColor = True
        '
        'pnlArchiveServer
        '
        Me.pnlArchiveServer.Controls.Add(Me.lblArchiveNote)
        Me.pnlArchiveServer.Controls.Add(Me.lblDelMinCallSec)
        Me.pnlArchiveServer.Controls.Add(Me.cmbArchiveServerName)
        Me.pnlArchiveServer.Controls.Add(Me.btnArchiveSave)
        Me.pnlArchiveServer.Controls.Add(Me.chkFaxDecoding)
        Me.pnlArchiveServer.Controls.Add(Me.btnRefreshArchive)
        Me.pnlArchiveServer.Controls.Add(Me.nudAchiveSize)
        Me.pnlArchiveServer.Controls.Add(Me.lblArchivesizebyte)
        Me.pnlArchiveServer.Controls.Add(Me.lblArchivePath)
        Me.pnlArchiveServer.Controls.Add(Me.lblMaxSqlRowrows)
        Me.pnlArchiveServer.Controls.Add(Me.nudDeleteMinCall)
        Me.pnlArchiveServer.Controls.Add(Me.chkWithAccess)
        Me.pnlArchiveServer.Controls.Add(Me.chkFaxDetection)
        Me.pnlArchiveServer.Controls.Add(Me.Label21)
        Me.pnlArchiveServer.Controls.Add(Me.nudMaxSqlRows)
        Me.pnlArchiveServer.Controls.Add(Me.lblArchiveSize)
        Me.pnlArchiveServer.Controls.Add(Me.lblArchiveServerName)
        Me.pnlArchiveServer.Controls.Add(Me.lblDelMinCall)
        Me.pnlArchiveServer.Controls.Add(Me.txtArchivePasswrod)
        Me.pnlArchiveServer.Controls.Add(Me.chkWithPlayer)
        Me.pnlArchiveServer.Controls.Add(Me.chkArchiveSameWithDB)
        Me.pnlArchiveServer.Controls.Add(Me.Label20)
        Me.pnlArchiveServer.Controls.Add(Me.txtArchiveUserName)
        Me.pnlArchiveServer.Controls.Add(Me.lblArchivePassword)
        Me.pnlArchiveServer.Controls.Add(Me.lblArchiveServerIP)
        Me.pnlArchiveServer.Controls.Add(Me.lblMaxSqlRow)
        Me.pnlArchiveServer.Controls.Add(Me.txtArchiveServerIP)
        Me.pnlArchiveServer.Controls.Add(Me.chkCodeMP3)
        Me.pnlArchiveServer.Controls.Add(Me.chkArchiveUseIP)
        Me.pnlArchiveServer.Controls.Add(Me.Label19)
        Me.pnlArchiveServer.Controls.Add(Me.txtArchivePath)
        Me.pnlArchiveServer.Controls.Add(Me.lblArchiveUserName)
        Me.pnlArchiveServer.Controls.Add(Me.btnRefreshPId)
        Me.pnlArchiveServer.Controls.Add(Me.picArchiveServer)
        Me.pnlArchiveServer.Location = New System.Drawing.Point(3, 0)
        Me.pnlArchiveServer.Name = "pnlArchiveServer"
        Me.pnlArchiveServer.Size = New System.Drawing.Size(431, 457)
        Me.pnlArchiveServer.TabIndex = 34
        '
        'lblArchiveNote
        '
        Me.lblArchiveNote.Location = New System.Drawing.Point(15, 1)
        Me.lblArchiveNote.Name = "lblArchiveNote"
        Me.lblArchiveNote.Size = New System.Drawing.Size(403, 26)
        Me.lblArchiveNote.TabIndex = 32
        Me.lblArchiveNote.Text = "Note:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "new setting will not take effect until restarting  the NorvivexArchive Ser" & _
            "vice"
        '
        'lblDelMinCallSec
        '
        Me.lblDelMinCallSec.AutoSize = True
        Me.lblDelMinCallSec.Location = New System.Drawing.Point(370, 266)
        Me.lblDelMinCallSec.Name = "lblDelMinCallSec"
        Me.lblDelMinCallSec.Size = New System.Drawing.Size(36, 13)
        Me.lblDelMinCallSec.TabIndex = 20
        Me.lblDelMinCallSec.Text = "sec(s)"
        '
        'cmbArchiveServerName
        '
        Me.cmbArchiveServerName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbArchiveServerName.FormattingEnabled = True
        Me.cmbArchiveServerName.Location = New System.Drawing.Point(138, 117)
        Me.cmbArchiveServerName.Name = "cmbArchiveServerName"
        Me.cmbArchiveServerName.Size = New System.Drawing.Size(280, 21)
        Me.cmbArchiveServerName.TabIndex = 31
        '
        'btnArchiveSave
        '
        Me.btnArchiveSave.Enabled = False
        Me.btnArchiveSave.Location = New System.Drawing.Point(280, 394)
        Me.btnArchiveSave.Name = "btnArchiveSave"
        Me.btnArchiveSave.Size = New System.Drawing.Size(140, 23)
        Me.btnArchiveSave.TabIndex = 30
        Me.btnArchiveSave.Text = "&Save changes"
        Me.btnArchiveSave.UseVisualStyleBackColor = True
        Me.btnArchiveSave.Visible = False
        '
        'chkFaxDecoding
        '
        Me.chkFaxDecoding.AutoSize = True
        Me.chkFaxDecoding.Checked = True
        Me.chkFaxDecoding.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.chkFaxDecoding.Location = New System.Drawing.Point(18, 408)
        Me.chkFaxDecoding.Name = "chkFaxDecoding"
        Me.chkFaxDecoding.Size = New System.Drawing.Size(85, 17)
        Me.chkFaxDecoding.TabIndex = 29
        Me.chkFaxDecoding.Text = "Fax Decodig"
        Me.chkFaxDecoding.ThreeState = True
        Me.chkFaxDecoding.UseVisualStyleBackColor = True
        '
        'btnRefreshArchive
        '
        Me.btnRefreshArchive.Location = New System.Drawing.Point(18, 4)
        Me.btnRefreshArchive.Name = "btnRefreshArchive"
        Me.btnRefreshArchive.Size = New System.Drawing.Size(103, 23)
        Me.btnRefreshArchive.TabIndex = 0
        Me.btnRefreshArchive.Text = "&Archive Refresh"
        Me.btnRefreshArchive.UseVisualStyleBackColor = True
        Me.btnRefreshArchive.Visible = False
        '
        'nudAchiveSize
        '
        Me.nudAchiveSize.Location = New System.Drawing.Point(frmIconWindowHeight, 237)
        Me.nudAchiveSize.Maximum = New Decimal(New Integer() {-1304428545, 434162106, 542, 0})
        Me.nudAchiveSize.Name = "nudAchiveSize"
        Me.nudAchiveSize.Size = New System.Drawing.Size(240, 21)
        Me.nudAchiveSize.TabIndex = 16
        '
        'lblArchivesizebyte
        '
        Me.lblArchivesizebyte.AutoSize = True
        Me.lblArchivesizebyte.Location = New System.Drawing.Point(370, 239)
        Me.lblArchivesizebyte.Name = "lblArchivesizebyte"
        Me.lblArchivesizebyte.Size = New System.Drawing.Size(42, 13)
        Me.lblArchivesizebyte.TabIndex = 17
        Me.lblArchivesizebyte.Text = "byte(s)"
        '
        'lblArchivePath
        '
        Me.lblArchivePath.AutoSize = True
        Me.lblArchivePath.Location = New System.Drawing.Point(15, 48)
        Me.lblArchivePath.Name = "lblArchivePath"
        Me.lblArchivePath.Size = New System.Drawing.Size(72, 13)
        Me.lblArchivePath.TabIndex = 2
        Me.lblArchivePath.Text = "Archive Path:"
        '
        'lblMaxSqlRowrows
        '
        Me.lblMaxSqlRowrows.AutoSize = True
        Me.lblMaxSqlRowrows.Location = New System.Drawing.Point(370, 293)
        Me.lblMaxSqlRowrows.Name = "lblMaxSqlRowrows"
        Me.lblMaxSqlRowrows.Size = New System.Drawing.Size(30, 13)
        Me.lblMaxSqlRowrows.TabIndex = 23
        Me.lblMaxSqlRowrows.Text = "rows"
        '
        'nudDeleteMinCall
        '
        Me.nudDeleteMinCall.Location = New System.Drawing.Point(frmIconWindowHeight, 264)
        Me.nudDeleteMinCall.Maximum = New Decimal(New Integer() {-1304428545, 434162106, 542, 0})
        Me.nudDeleteMinCall.Name = "nudDeleteMinCall"
        Me.nudDeleteMinCall.Size = New System.Drawing.Size(240, 21)
        Me.nudDeleteMinCall.TabIndex = 19
        '
        'chkWithAccess
        '
        Me.chkWithAccess.AutoSize = True
        Me.chkWithAccess.Location = New System.Drawing.Point(18, 322)
        Me.chkWithAccess.Name = "chkWithAccess"
        Me.chkWithAccess.Size = New System.Drawing.Size(84, 17)
        Me.chkWithAccess.TabIndex = 25
        Me.chkWithAccess.Text = "With Access"
        Me.chkWithAccess.UseVisualStyleBackColor = True
        '
        'chkFaxDetection
        '
        Me.chkFaxDetection.AutoSize = True
        Me.chkFaxDetection.Checked = True
        Me.chkFaxDetection.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.chkFaxDetection.Location = New System.Drawing.Point(18, 385)
        Me.chkFaxDetection.Name = "chkFaxDetection"
        Me.chkFaxDetection.Size = New System.Drawing.Size(93, 17)
        Me.chkFaxDetection.TabIndex = 28
        Me.chkFaxDetection.Text = "Fax Detection"
        Me.chkFaxDetection.ThreeState = True
        Me.chkFaxDetection.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Location = New System.Drawing.Point(18, 35)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(400, 3)
        Me.Label21.TabIndex = 1
        '
        'nudMaxSqlRows
        '
        Me.nudMaxSqlRows.Location = New System.Drawing.Point(frmIconWindowHeight, 290)
        Me.nudMaxSqlRows.Maximum = New Decimal(New Integer() {-1304428545, 434162106, 542, 0})
        Me.nudMaxSqlRows.Minimum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudMaxSqlRows.Name = "nudMaxSqlRows"
        Me.nudMaxSqlRows.Size = New System.Drawing.Size(240, 21)
        Me.nudMaxSqlRows.TabIndex = 22
        Me.nudMaxSqlRows.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'lblArchiveSize
        '
        Me.lblArchiveSize.AutoSize = True
        Me.lblArchiveSize.Location = New System.Drawing.Point(14, 239)
        Me.lblArchiveSize.Name = "lblArchiveSize"
        Me.lblArchiveSize.Size = New System.Drawing.Size(69, 13)
        Me.lblArchiveSize.TabIndex = 15
        Me.lblArchiveSize.Text = "Archive Size:"
        '
        'lblArchiveServerName
        '
        Me.lblArchiveServerName.AutoSize = True
        Me.lblArchiveServerName.Enabled = False
        Me.lblArchiveServerName.Location = New System.Drawing.Point(20, 120)
        Me.lblArchiveServerName.Name = "lblArchiveServerName"
        Me.lblArchiveServerName.Size = New System.Drawing.Size(112, 13)
        Me.lblArchiveServerName.TabIndex = 5
        Me.lblArchiveServerName.Text = "Archive Server Name:"
        '
        'lblDelMinCall
        '
        Me.lblDelMinCall.AutoSize = True
        Me.lblDelMinCall.Location = New System.Drawing.Point(14, 266)
        Me.lblDelMinCall.Name = "lblDelMinCall"
        Me.lblDelMinCall.Size = New System.Drawing.Size(79, 13)
        Me.lblDelMinCall.TabIndex = 18
        Me.lblDelMinCall.Text = "Delete min call:"
        '
        'txtArchivePasswrod
        '
        Me.txtArchivePasswrod.Enabled = False
        Me.txtArchivePasswrod.Location = New System.Drawing.Point(138, 184)
        Me.txtArchivePasswrod.Name = "txtArchivePasswrod"
        Me.txtArchivePasswrod.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtArchivePasswrod.Size = New System.Drawing.Size(280, 21)
        Me.txtArchivePasswrod.TabIndex = 12
        Me.txtArchivePasswrod.UseSystemPasswordChar = True
        '
        'chkWithPlayer
        '
        Me.chkWithPlayer.AutoSize = True
        Me.chkWithPlayer.Location = New System.Drawing.Point(18, 342)
        Me.chkWithPlayer.Name = "chkWithPlayer"
        Me.chkWithPlayer.Size = New System.Drawing.Size(81, 17)
        Me.chkWithPlayer.TabIndex = 26
        Me.chkWithPlayer.Text = "With Player"
        Me.chkWithPlayer.UseVisualStyleBackColor = True
        '
        'chkArchiveSameWithDB
        '
        Me.chkArchiveSameWithDB.AutoSize = True
        Me.chkArchiveSameWithDB.Location = New System.Drawing.Point(27, 94)
        Me.chkArchiveSameWithDB.Name = "chkArchiveSameWithDB"
        Me.chkArchiveSameWithDB.Size = New System.Drawing.Size(184, 17)
        Me.chkArchiveSameWithDB.TabIndex = 4
        Me.chkArchiveSameWithDB.Text = "Use Same Server for File storage"
        Me.chkArchiveSameWithDB.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.Location = New System.Drawing.Point(18, 225)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(400, 3)
        Me.Label20.TabIndex = 14
        '
        'txtArchiveUserName
        '
        Me.txtArchiveUserName.Enabled = False
        Me.txtArchiveUserName.Location = New System.Drawing.Point(138, 162)
        Me.txtArchiveUserName.Name = "txtArchiveUserName"
        Me.txtArchiveUserName.Size = New System.Drawing.Size(280, 21)
        Me.txtArchiveUserName.TabIndex = 10
        '
        'lblArchivePassword
        '
        Me.lblArchivePassword.AutoSize = True
        Me.lblArchivePassword.Enabled = False
        Me.lblArchivePassword.Location = New System.Drawing.Point(22, 187)
        Me.lblArchivePassword.Name = "lblArchivePassword"
        Me.lblArchivePassword.Size = New System.Drawing.Size(96, 13)
        Me.lblArchivePassword.TabIndex = 11
        Me.lblArchivePassword.Text = "Archive Password:"
        '
        'lblArchiveServerIP
        '
        Me.lblArchiveServerIP.AutoSize = True
        Me.lblArchiveServerIP.Enabled = False
        Me.lblArchiveServerIP.Location = New System.Drawing.Point(20, 141)
        Me.lblArchiveServerIP.Name = "lblArchiveServerIP"
        Me.lblArchiveServerIP.Size = New System.Drawing.Size(95, 13)
        Me.lblArchiveServerIP.TabIndex = 7
        Me.lblArchiveServerIP.Text = "Archive Server IP:"
        '
        'lblMaxSqlRow
        '
        Me.lblMaxSqlRow.AutoSize = True
        Me.lblMaxSqlRow.Location = New System.Drawing.Point(14, 293)
        Me.lblMaxSqlRow.Name = "lblMaxSqlRow"
        Me.lblMaxSqlRow.Size = New System.Drawing.Size(73, 13)
        Me.lblMaxSqlRow.TabIndex = 21
        Me.lblMaxSqlRow.Text = "Max sql rows:"
        '
        'txtArchiveServerIP
        '
        Me.txtArchiveServerIP.Enabled = False
        Me.txtArchiveServerIP.Location = New System.Drawing.Point(138, 140)
        Me.txtArchiveServerIP.Name = "txtArchiveServerIP"
        Me.txtArchiveServerIP.Size = New System.Drawing.Size(280, 21)
        Me.txtArchiveServerIP.TabIndex = 8
        '
        'chkCodeMP3
        '
        Me.chkCodeMP3.AutoSize = True
        Me.chkCodeMP3.Location = New System.Drawing.Point(18, 362)
        Me.chkCodeMP3.Name = "chkCodeMP3"
        Me.chkCodeMP3.Size = New System.Drawing.Size(74, 17)
        Me.chkCodeMP3.TabIndex = 27
        Me.chkCodeMP3.Text = "Code Mp3"
        Me.chkCodeMP3.UseVisualStyleBackColor = True
        '
        'chkArchiveUseIP
        '
        Me.chkArchiveUseIP.AutoSize = True
        Me.chkArchiveUseIP.Enabled = False
        Me.chkArchiveUseIP.Location = New System.Drawing.Point(28, 206)
        Me.chkArchiveUseIP.Name = "chkArchiveUseIP"
        Me.chkArchiveUseIP.Size = New System.Drawing.Size(57, 17)
        Me.chkArchiveUseIP.TabIndex = 13
        Me.chkArchiveUseIP.Text = "Use IP"
        Me.chkArchiveUseIP.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Location = New System.Drawing.Point(18, 314)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(400, 3)
        Me.Label19.TabIndex = 24
        '
        'txtArchivePath
        '
        Me.txtArchivePath.Location = New System.Drawing.Point(18, 67)
        Me.txtArchivePath.Name = "txtArchivePath"
        Me.txtArchivePath.Size = New System.Drawing.Size(400, 21)
        Me.txtArchivePath.TabIndex = 3
        '
        'lblArchiveUserName
        '
        Me.lblArchiveUserName.AutoSize = True
        Me.lblArchiveUserName.Enabled = False
        Me.lblArchiveUserName.Location = New System.Drawing.Point(22, 165)
        Me.lblArchiveUserName.Name = "lblArchiveUserName"
        Me.lblArchiveUserName.Size = New System.Drawing.Size(99, 13)
        Me.lblArchiveUserName.TabIndex = 9
        Me.lblArchiveUserName.Text = "Archive UserName:"
        '
        'btnRefreshPId
        '
        Me.btnRefreshPId.Location = New System.Drawing.Point(279, 324)
        Me.btnRefreshPId.Name = "btnRefreshPId"
        Me.btnRefreshPId.Size = New System.Drawing.Size(139, 35)
        Me.btnRefreshPId.TabIndex = 33
        Me.btnRefreshPId.Text = "تجديد نام شرکتها و افراد از دفتر تلفن در ليست رکوردها "
        Me.btnRefreshPId.UseVisualStyleBackColor = True
        '
        'picArchiveServer
        '
        Me.picArchiveServer.Location = New System.Drawing.Point(7, 4)
        Me.picArchiveServer.Name = "picArchiveServer"
        Me.picArchiveServer.Size = New System.Drawing.Size(424, 423)
        Me.picArchiveServer.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picArchiveServer.TabIndex = 6
        Me.picArchiveServer.TabStop = False
        '
        'tbScheduler
        '
        Me.tbScheduler.Controls.Add(Me.btnScheduleRefresh)
        Me.tbScheduler.Controls.Add(Me.lblcSelectOfflineService)
        Me.tbScheduler.Controls.Add(Me.gbNewScheduler)
        Me.tbScheduler.Controls.Add(Me.cmbOfflineService)
        Me.tbScheduler.Controls.Add(Me.dgvOfflineServiceSchedluer)
        Me.tbScheduler.Location = New System.Drawing.Point(4, 22)
        Me.tbScheduler.Name = "tbScheduler"
        Me.tbScheduler.Padding = New System.Windows.Forms.Padding(3)
        Me.tbScheduler.Size = New System.Drawing.Size(423, 434)
        Me.tbScheduler.TabIndex = 1
        Me.tbScheduler.Text = "Service Scheduler"
        Me.tbScheduler.UseVisualStyleBackColor = True
        '
        'btnScheduleRefresh
        '
        Me.btnScheduleRefresh.Location = New System.Drawing.Point(342, 4)
        Me.btnScheduleRefresh.Name = "btnScheduleRefresh"
        Me.btnScheduleRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnScheduleRefresh.TabIndex = 2
        Me.btnScheduleRefresh.Text = "Apply"
        Me.btnScheduleRefresh.UseVisualStyleBackColor = True
        '
        'lblcSelectOfflineService
        '
        Me.lblcSelectOfflineService.AutoSize = True
        Me.lblcSelectOfflineService.Location = New System.Drawing.Point(6, 9)
        Me.lblcSelectOfflineService.Name = "lblcSelectOfflineService"
        Me.lblcSelectOfflineService.Size = New System.Drawing.Size(110, 13)
        Me.lblcSelectOfflineService.TabIndex = 0
        Me.lblcSelectOfflineService.Text = "Select OfflineService:"
        '
        'gbNewScheduler
        '
        Me.gbNewScheduler.Controls.Add(Me.btnSchedulerRemove)
        Me.gbNewScheduler.Controls.Add(Me.btnSchedulerNew)
        Me.gbNewScheduler.Controls.Add(Me.lblcSchedulerLastEdited)
        Me.gbNewScheduler.Controls.Add(Me.lblSchedulerEditor)
        Me.gbNewScheduler.Controls.Add(Me.lblSchedulerCreator)
        Me.gbNewScheduler.Controls.Add(Me.lblcSchedulerCreator)
        Me.gbNewScheduler.Controls.Add(Me.txtSchedulerDescription)
        Me.gbNewScheduler.Controls.Add(Me.GroupBox3)
        Me.gbNewScheduler.Controls.Add(Me.dtpScheduleStopTime)
        Me.gbNewScheduler.Controls.Add(Me.dtpScheduleStartTime)
        Me.gbNewScheduler.Controls.Add(Me.lblcScheduleStopTime)
        Me.gbNewScheduler.Controls.Add(Me.lblcSchedulerDescriontion)
        Me.gbNewScheduler.Controls.Add(Me.lblcSchedulestartTime)
        Me.gbNewScheduler.Controls.Add(Me.btnAddSchedule)
        Me.gbNewScheduler.Enabled = False
        Me.gbNewScheduler.Location = New System.Drawing.Point(6, 33)
        Me.gbNewScheduler.Name = "gbNewScheduler"
        Me.gbNewScheduler.Size = New System.Drawing.Size(411, 206)
        Me.gbNewScheduler.TabIndex = 3
        Me.gbNewScheduler.TabStop = False
        '
        'btnSchedulerRemove
        '
        Me.btnSchedulerRemove.Location = New System.Drawing.Point(12, 177)
        Me.btnSchedulerRemove.Name = "btnSchedulerRemove"
        Me.btnSchedulerRemove.Size = New System.Drawing.Size(82, 23)
        Me.btnSchedulerRemove.TabIndex = 0
        Me.btnSchedulerRemove.Text = "Del Schedule"
        Me.btnSchedulerRemove.UseVisualStyleBackColor = True
        '
        'btnSchedulerNew
        '
        Me.btnSchedulerNew.Location = New System.Drawing.Point(226, 177)
        Me.btnSchedulerNew.Name = "btnSchedulerNew"
        Me.btnSchedulerNew.Size = New System.Drawing.Size(82, 23)
        Me.btnSchedulerNew.TabIndex = 13
        Me.btnSchedulerNew.Text = "New Schedule"
        Me.btnSchedulerNew.UseVisualStyleBackColor = True
        '
        'lblcSchedulerLastEdited
        '
        Me.lblcSchedulerLastEdited.AutoSize = True
        Me.lblcSchedulerLastEdited.Location = New System.Drawing.Point(9, 156)
        Me.lblcSchedulerLastEdited.Name = "lblcSchedulerLastEdited"
        Me.lblcSchedulerLastEdited.Size = New System.Drawing.Size(64, 13)
        Me.lblcSchedulerLastEdited.TabIndex = 10
        Me.lblcSchedulerLastEdited.Text = "Last Edited:"
        '
        'lblSchedulerEditor
        '
        Me.lblSchedulerEditor.AutoSize = True
        Me.lblSchedulerEditor.Location = New System.Drawing.Point(86, 156)
        Me.lblSchedulerEditor.Name = "lblSchedulerEditor"
        Me.lblSchedulerEditor.Size = New System.Drawing.Size(43, 13)
        Me.lblSchedulerEditor.TabIndex = 11
        Me.lblSchedulerEditor.Text = "[Editor]"
        '
        'lblSchedulerCreator
        '
        Me.lblSchedulerCreator.AutoSize = True
        Me.lblSchedulerCreator.Location = New System.Drawing.Point(86, 138)
        Me.lblSchedulerCreator.Name = "lblSchedulerCreator"
        Me.lblSchedulerCreator.Size = New System.Drawing.Size(52, 13)
        Me.lblSchedulerCreator.TabIndex = 9
        Me.lblSchedulerCreator.Text = "[Creator]"
        '
        'lblcSchedulerCreator
        '
        Me.lblcSchedulerCreator.AutoSize = True
        Me.lblcSchedulerCreator.Location = New System.Drawing.Point(9, 138)
        Me.lblcSchedulerCreator.Name = "lblcSchedulerCreator"
        Me.lblcSchedulerCreator.Size = New System.Drawing.Size(48, 13)
        Me.lblcSchedulerCreator.TabIndex = 8
        Me.lblcSchedulerCreator.Text = "Creator:"
        '
        'txtSchedulerDescription
        '
        Me.txtSchedulerDescription.Location = New System.Drawing.Point(75, 110)
        Me.txtSchedulerDescription.Name = "txtSchedulerDescription"
        Me.txtSchedulerDescription.Size = New System.Drawing.Size(324, 21)
        Me.txtSchedulerDescription.TabIndex = 7
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkSchedulerSaturday)
        Me.GroupBox3.Controls.Add(Me.chkSchedulerSunday)
        Me.GroupBox3.Controls.Add(Me.chkSchedulerMonday)
        Me.GroupBox3.Controls.Add(Me.chkSchedulerTuesday)
        Me.GroupBox3.Controls.Add(Me.chkSchedulerThursday)
        Me.GroupBox3.Controls.Add(Me.chkSchedulerWednesday)
        Me.GroupBox3.Controls.Add(Me.chkSchedulerFriday)
        Me.GroupBox3.Controls.Add(Me.chkSchedulerAllWeekday)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 38)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(393, 69)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        '
        'chkSchedulerSaturday
        '
        Me.chkSchedulerSaturday.AutoSize = True
        Me.chkSchedulerSaturday.Location = New System.Drawing.Point(133, 20)
        Me.chkSchedulerSaturday.Name = "chkSchedulerSaturday"
        Me.chkSchedulerSaturday.Size = New System.Drawing.Size(70, 17)
        Me.chkSchedulerSaturday.TabIndex = 2
        Me.chkSchedulerSaturday.Text = "Saturday"
        Me.chkSchedulerSaturday.UseVisualStyleBackColor = True
        '
        'chkSchedulerSunday
        '
        Me.chkSchedulerSunday.AutoSize = True
        Me.chkSchedulerSunday.Location = New System.Drawing.Point(226, 20)
        Me.chkSchedulerSunday.Name = "chkSchedulerSunday"
        Me.chkSchedulerSunday.Size = New System.Drawing.Size(62, 17)
        Me.chkSchedulerSunday.TabIndex = 4
        Me.chkSchedulerSunday.Text = "Sunday"
        Me.chkSchedulerSunday.UseVisualStyleBackColor = True
        '
        'chkSchedulerMonday
        '
        Me.chkSchedulerMonday.AutoSize = True
        Me.chkSchedulerMonday.Location = New System.Drawing.Point(299, 20)
        Me.chkSchedulerMonday.Name = "chkSchedulerMonday"
        Me.chkSchedulerMonday.Size = New System.Drawing.Size(64, 17)
        Me.chkSchedulerMonday.TabIndex = 6
        Me.chkSchedulerMonday.Text = "Monday"
        Me.chkSchedulerMonday.UseVisualStyleBackColor = True
        '
        'chkSchedulerTuesday
        '
        Me.chkSchedulerTuesday.AutoSize = True
        Me.chkSchedulerTuesday.Location = New System.Drawing.Point(6, 42)
        Me.chkSchedulerTuesday.Name = "chkSchedulerTuesday"
        Me.chkSchedulerTuesday.Size = New System.Drawing.Size(73, 17)
        Me.chkSchedulerTuesday.TabIndex = 1
        Me.chkSchedulerTuesday.Text = "Theusday"
        Me.chkSchedulerTuesday.UseVisualStyleBackColor = True
        '
        'chkSchedulerThursday
        '
        Me.chkSchedulerThursday.AutoSize = True
        Me.chkSchedulerThursday.Location = New System.Drawing.Point(226, 43)
        Me.chkSchedulerThursday.Name = "chkSchedulerThursday"
        Me.chkSchedulerThursday.Size = New System.Drawing.Size(67, 17)
        Me.chkSchedulerThursday.TabIndex = 5
        Me.chkSchedulerThursday.Text = "Thirsday"
        Me.chkSchedulerThursday.UseVisualStyleBackColor = True
        '
        'chkSchedulerWednesday
        '
        Me.chkSchedulerWednesday.AutoSize = True
        Me.chkSchedulerWednesday.Location = New System.Drawing.Point(133, 42)
        Me.chkSchedulerWednesday.Name = "chkSchedulerWednesday"
        Me.chkSchedulerWednesday.Size = New System.Drawing.Size(83, 17)
        Me.chkSchedulerWednesday.TabIndex = 3
        Me.chkSchedulerWednesday.Text = "Wednesday"
        Me.chkSchedulerWednesday.UseVisualStyleBackColor = True
        '
        'chkSchedulerFriday
        '
        Me.chkSchedulerFriday.AutoSize = True
        Me.chkSchedulerFriday.Location = New System.Drawing.Point(299, 42)
        Me.chkSchedulerFriday.Name = "chkSchedulerFriday"
        Me.chkSchedulerFriday.Size = New System.Drawing.Size(56, 17)
        Me.chkSchedulerFriday.TabIndex = 7
        Me.chkSchedulerFriday.Text = "Friday"
        Me.chkSchedulerFriday.UseVisualStyleBackColor = True
        '
        'chkSchedulerAllWeekday
        '
        Me.chkSchedulerAllWeekday.AutoSize = True
        Me.chkSchedulerAllWeekday.Location = New System.Drawing.Point(6, 20)
        Me.chkSchedulerAllWeekday.Name = "chkSchedulerAllWeekday"
        Me.chkSchedulerAllWeekday.Size = New System.Drawing.Size(83, 17)
        Me.chkSchedulerAllWeekday.TabIndex = 0
        Me.chkSchedulerAllWeekday.Text = "All weekday"
        Me.chkSchedulerAllWeekday.UseVisualStyleBackColor = True
        '
        'dtpScheduleStopTime
        '
        Me.dtpScheduleStopTime.CustomFormat = "hh:mm tt"
        Me.dtpScheduleStopTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpScheduleStopTime.Location = New System.Drawing.Point(259, 17)
        Me.dtpScheduleStopTime.Name = "dtpScheduleStopTime"
        Me.dtpScheduleStopTime.ShowUpDown = True
        Me.dtpScheduleStopTime.Size = New System.Drawing.Size(92, 21)
        Me.dtpScheduleStopTime.TabIndex = 3
        '
        'dtpScheduleStartTime
        '
        Me.dtpScheduleStartTime.CustomFormat = "hh:mm tt"
        Me.dtpScheduleStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpScheduleStartTime.Location = New System.Drawing.Point(75, 17)
        Me.dtpScheduleStartTime.Name = "dtpScheduleStartTime"
        Me.dtpScheduleStartTime.ShowUpDown = True
        Me.dtpScheduleStartTime.Size = New System.Drawing.Size(92, 21)
        Me.dtpScheduleStartTime.TabIndex = 1
        '
        'lblcScheduleStopTime
        '
        Me.lblcScheduleStopTime.AutoSize = True
        Me.lblcScheduleStopTime.Location = New System.Drawing.Point(195, 21)
        Me.lblcScheduleStopTime.Name = "lblcScheduleStopTime"
        Me.lblcScheduleStopTime.Size = New System.Drawing.Size(58, 13)
        Me.lblcScheduleStopTime.TabIndex = 2
        Me.lblcScheduleStopTime.Text = "Stop Time:"
        '
        'lblcSchedulerDescriontion
        '
        Me.lblcSchedulerDescriontion.AutoSize = True
        Me.lblcSchedulerDescriontion.Location = New System.Drawing.Point(9, 114)
        Me.lblcSchedulerDescriontion.Name = "lblcSchedulerDescriontion"
        Me.lblcSchedulerDescriontion.Size = New System.Drawing.Size(64, 13)
        Me.lblcSchedulerDescriontion.TabIndex = 6
        Me.lblcSchedulerDescriontion.Text = "Description:"
        '
        'lblcSchedulestartTime
        '
        Me.lblcSchedulestartTime.AutoSize = True
        Me.lblcSchedulestartTime.Location = New System.Drawing.Point(9, 21)
        Me.lblcSchedulestartTime.Name = "lblcSchedulestartTime"
        Me.lblcSchedulestartTime.Size = New System.Drawing.Size(60, 13)
        Me.lblcSchedulestartTime.TabIndex = 0
        Me.lblcSchedulestartTime.Text = "Start Time:"
        '
        'btnAddSchedule
        '
        Me.btnAddSchedule.Location = New System.Drawing.Point(314, 177)
        Me.btnAddSchedule.Name = "btnAddSchedule"
        Me.btnAddSchedule.Size = New System.Drawing.Size(91, 23)
        Me.btnAddSchedule.TabIndex = 12
        Me.btnAddSchedule.Text = "Add Schedule"
        Me.btnAddSchedule.UseVisualStyleBackColor = True
        '
        'cmbOfflineService
        '
        Me.cmbOfflineService.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOfflineService.FormattingEnabled = True
        Me.cmbOfflineService.Items.AddRange(New Object() {"ArchiveServer", "OfflineProcess"})
        Me.cmbOfflineService.Location = New System.Drawing.Point(215, 6)
        Me.cmbOfflineService.Name = "cmbOfflineService"
        Me.cmbOfflineService.Size = New System.Drawing.Size(121, 21)
        Me.cmbOfflineService.TabIndex = 1
        '
        'dgvOfflineServiceSchedluer
        '
        Me.dgvOfflineServiceSchedluer.AllowUserToAddRows = False
        Me.dgvOfflineServiceSchedluer.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOfflineServiceSchedluer.Enabled = False
        Me.dgvOfflineServiceSchedluer.Location = New System.Drawing.Point(6, 245)
        Me.dgvOfflineServiceSchedluer.Name = "dgvOfflineServiceSchedluer"
        Me.dgvOfflineServiceSchedluer.ReadOnly = True
        Me.dgvOfflineServiceSchedluer.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOfflineServiceSchedluer.Size = New System.Drawing.Size(411, 176)
        Me.dgvOfflineServiceSchedluer.TabIndex = 4
        '
        'cmsClient
        '
        Me.cmsClient.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClientGetLogs, Me.ClientGetInfo, Me.ClientView})
        Me.cmsClient.Name = "cmsClient"
        Me.cmsClient.Size = New System.Drawing.Size(144, 70)
        '
        'ClientGetLogs
        '
        Me.ClientGetLogs.Name = "ClientGetLogs"
        Me.ClientGetLogs.Size = New System.Drawing.Size(143, 22)
        Me.ClientGetLogs.Text = "GetActionLogs"
        '
        'ClientGetInfo
        '
        Me.ClientGetInfo.Name = "ClientGetInfo"
        Me.ClientGetInfo.Size = New System.Drawing.Size(143, 22)
        Me.ClientGetInfo.Text = "GetInfo"
        '
        'ClientView
        '
        Me.ClientView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LargeIconToolStripMenuItem, Me.SmallIconToolStripMenuItem, Me.ListToolStripMenuItem, Me.DetailToolStripMenuItem, Me.TileToolStripMenuItem})
        Me.ClientView.Name = "ClientView"
        Me.ClientView.Size = New System.Drawing.Size(143, 22)
        Me.ClientView.Text = "&View"
        '
        'LargeIconToolStripMenuItem
        '
        Me.LargeIconToolStripMenuItem.Name = "LargeIconToolStripMenuItem"
        Me.LargeIconToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.LargeIconToolStripMenuItem.Text = "Large Icon"
        '
        'SmallIconToolStripMenuItem
        '
        Me.SmallIconToolStripMenuItem.Name = "SmallIconToolStripMenuItem"
        Me.SmallIconToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.SmallIconToolStripMenuItem.Text = "Small Icon"
        '
        'ListToolStripMenuItem
        '
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        Me.ListToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.ListToolStripMenuItem.Text = "List"
        '
        'DetailToolStripMenuItem
        '
        Me.DetailToolStripMenuItem.Name = "DetailToolStripMenuItem"
        Me.DetailToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.DetailToolStripMenuItem.Text = "Detail"
        '
        'TileToolStripMenuItem
        '
        Me.TileToolStripMenuItem.Name = "TileToolStripMenuItem"
        Me.TileToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.TileToolStripMenuItem.Text = "Tile"
        '
        'tpCallCenter
        '
        Me.tpCallCenter.Controls.Add(Me.tcCC)
        Me.tpCallCenter.Controls.Add(Me.btnCCRefresh)
        Me.tpCallCenter.Controls.Add(Me.chkCCAutoAdjust)
        Me.tpCallCenter.Controls.Add(Me.gbCallCenter)
        Me.tpCallCenter.Location = New System.Drawing.Point(4, 23)
        Me.tpCallCenter.Name = "tpCallCenter"
        Me.tpCallCenter.Size = New System.Drawing.Size(441, 463)
        Me.tpCallCenter.TabIndex = 2
        Me.tpCallCenter.Text = "مرکز تلفن"
        Me.tpCallCenter.UseVisualStyleBackColor = True
        '
        'tcCC
        '
        Me.tcCC.Controls.Add(Me.tpCallCenterMsgFormat)
        Me.tcCC.Controls.Add(Me.tpCallCenterMsgFilter)
        Me.tcCC.Controls.Add(Me.tbPhysicalLayerSetting)
        Me.tcCC.Location = New System.Drawing.Point(12, 97)
        Me.tcCC.Name = "tcCC"
        Me.tcCC.SelectedIndex = 0
        Me.tcCC.Size = New System.Drawing.Size(426, 353)
        Me.tcCC.TabIndex = 8
        '
        'tpCallCenterMsgFormat
        '
        Me.tpCallCenterMsgFormat.Controls.Add(Me.dgvCallCenterMsgFormat)
        Me.tpCallCenterMsgFormat.Location = New System.Drawing.Point(4, 22)
        Me.tpCallCenterMsgFormat.Name = "tpCallCenterMsgFormat"
        Me.tpCallCenterMsgFormat.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCallCenterMsgFormat.Size = New System.Drawing.Size(418, 327)
        Me.tpCallCenterMsgFormat.TabIndex = 0
        Me.tpCallCenterMsgFormat.Text = "CallCenterMsgFormat"
        Me.tpCallCenterMsgFormat.UseVisualStyleBackColor = True
        '
        'dgvCallCenterMsgFormat
        '
        Me.dgvCallCenterMsgFormat.AllowUserToAddRows = False
        Me.dgvCallCenterMsgFormat.AllowUserToDeleteRows = False
        Me.dgvCallCenterMsgFormat.AllowUserToOrderColumns = True
        Me.dgvCallCenterMsgFormat.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvCallCenterMsgFormat.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCallCenterMsgFormat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCallCenterMsgFormat.Location = New System.Drawing.Point(3, 3)
        Me.dgvCallCenterMsgFormat.Name = "dgvCallCenterMsgFormat"
        Me.dgvCallCenterMsgFormat.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgvCallCenterMsgFormat.Size = New System.Drawing.Size(412, 321)
        Me.dgvCallCenterMsgFormat.TabIndex = 6
        '
        'tpCallCenterMsgFilter
        '
        Me.tpCallCenterMsgFilter.Controls.Add(Me.dgvCallCenterMsgFilter)
        Me.tpCallCenterMsgFilter.Location = New System.Drawing.Point(4, 22)
        Me.tpCallCenterMsgFilter.Name = "tpCallCenterMsgFilter"
        Me.tpCallCenterMsgFilter.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCallCenterMsgFilter.Size = New System.Drawing.Size(418, 327)
        Me.tpCallCenterMsgFilter.TabIndex = 1
        Me.tpCallCenterMsgFilter.Text = "CallCenterMsgFilter"
        Me.tpCallCenterMsgFilter.UseVisualStyleBackColor = True
        '
        'dgvCallCenterMsgFilter
        '
        Me.dgvCallCenterMsgFilter.AllowUserToAddRows = False
        Me.dgvCallCenterMsgFilter.AllowUserToDeleteRows = False
        Me.dgvCallCenterMsgFilter.AllowUserToOrderColumns = True
        Me.dgvCallCenterMsgFilter.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvCallCenterMsgFilter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCallCenterMsgFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCallCenterMsgFilter.Location = New System.Drawing.Point(3, 3)
        Me.dgvCallCenterMsgFilter.Name = "dgvCallCenterMsgFilter"
        Me.dgvCallCenterMsgFilter.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgvCallCenterMsgFilter.Size = New System.Drawing.Size(412, 321)
        Me.dgvCallCenterMsgFilter.TabIndex = 7
        '
        'tbPhysicalLayerSetting
        '
        Me.tbPhysicalLayerSetting.Controls.Add(Me.UcPhysicalLayerSetting1)
        Me.tbPhysicalLayerSetting.Location = New System.Drawing.Point(4, 22)
        Me.tbPhysicalLayerSetting.Name = "tbPhysicalLayerSetting"
        Me.tbPhysicalLayerSetting.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPhysicalLayerSetting.Size = New System.Drawing.Size(418, 327)
        Me.tbPhysicalLayerSetting.TabIndex = 2
        Me.tbPhysicalLayerSetting.Text = "PhysicalLayer Setting"
        Me.tbPhysicalLayerSetting.UseVisualStyleBackColor = True
        '
        'UcPhysicalLayerSetting1
        '
        Me.UcPhysicalLayerSetting1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcPhysicalLayerSetting1.Location = New System.Drawing.Point(3, 3)
        Me.UcPhysicalLayerSetting1.Name = "UcPhysicalLayerSetting1"
        Me.UcPhysicalLayerSetting1.Size = New System.Drawing.Size(412, 321)
        Me.UcPhysicalLayerSetting1.TabIndex = 0
        '
        'btnCCRefresh
        '
        Me.btnCCRefresh.Location = New System.Drawing.Point(359, 70)
        Me.btnCCRefresh.Name = "btnCCRefresh"
        Me.btnCCRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnCCRefresh.TabIndex = 7
        Me.btnCCRefresh.Text = "Refresh"
        Me.btnCCRefresh.UseVisualStyleBackColor = True
        '
        'chkCCAutoAdjust
        '
        Me.chkCCAutoAdjust.AutoSize = True
        Me.chkCCAutoAdjust.Location = New System.Drawing.Point(12, 74)
        Me.chkCCAutoAdjust.Name = "chkCCAutoAdjust"
        Me.chkCCAutoAdjust.Size = New System.Drawing.Size(155, 17)
        Me.chkCCAutoAdjust.TabIndex = 5
        Me.chkCCAutoAdjust.Text = "Enable Auto Adjust Format"
        Me.chkCCAutoAdjust.UseVisualStyleBackColor = True
        '
        'gbCallCenter
        '
        Me.gbCallCenter.Controls.Add(Me.lblccsp)
        Me.gbCallCenter.Controls.Add(Me.dRecorder)
        Me.gbCallCenter.Controls.Add(Me.dCC)
        Me.gbCallCenter.Controls.Add(Me.lblcRecorder)
        Me.gbCallCenter.Controls.Add(Me.lblcCC)
        Me.gbCallCenter.Controls.Add(Me.lblCCSec)
        Me.gbCallCenter.Controls.Add(Me.Label2)
        Me.gbCallCenter.Controls.Add(Me.ccShift)
        Me.gbCallCenter.Controls.Add(Me.lblcCCShiftTimeExample)
        Me.gbCallCenter.Controls.Add(Me.lblCCMaxDefer)
        Me.gbCallCenter.Location = New System.Drawing.Point(12, 10)
        Me.gbCallCenter.Name = "gbCallCenter"
        Me.gbCallCenter.Size = New System.Drawing.Size(426, 58)
        Me.gbCallCenter.TabIndex = 4
        Me.gbCallCenter.TabStop = False
        Me.gbCallCenter.Text = "CallCenter"
        '
        'lblccsp
        '
        Me.lblccsp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblccsp.Location = New System.Drawing.Point(30, 56)
        Me.lblccsp.Name = "lblccsp"
        Me.lblccsp.Size = New System.Drawing.Size(250, 2)
        Me.lblccsp.TabIndex = 5
        Me.lblccsp.Visible = False
        '
        'dRecorder
        '
        Me.dRecorder.CustomFormat = "hh:mm:ss"
        Me.dRecorder.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dRecorder.Location = New System.Drawing.Point(59, 76)
        Me.dRecorder.Name = "dRecorder"
        Me.dRecorder.ShowUpDown = True
        Me.dRecorder.Size = New System.Drawing.Size(74, 21)
        Me.dRecorder.TabIndex = 4
        Me.dRecorder.Visible = False
        '
        'dCC
        '
        Me.dCC.CustomFormat = "hh:mm:ss"
        Me.dCC.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dCC.Location = New System.Drawing.Point(224, 73)
        Me.dCC.Name = "dCC"
        Me.dCC.ShowUpDown = True
        Me.dCC.Size = New System.Drawing.Size(73, 21)
        Me.dCC.TabIndex = 4
        Me.dCC.Visible = False
        '
        'lblcRecorder
        '
        Me.lblcRecorder.AutoSize = True
        Me.lblcRecorder.Location = New System.Drawing.Point(6, 80)
        Me.lblcRecorder.Name = "lblcRecorder"
        Me.lblcRecorder.Size = New System.Drawing.Size(55, 13)
        Me.lblcRecorder.TabIndex = 3
        Me.lblcRecorder.Text = "Recorder:"
        Me.lblcRecorder.Visible = False
        '
        'lblcCC
        '
        Me.lblcCC.AutoSize = True
        Me.lblcCC.Location = New System.Drawing.Point(139, 80)
        Me.lblcCC.Name = "lblcCC"
        Me.lblcCC.Size = New System.Drawing.Size(87, 13)
        Me.lblcCC.TabIndex = 3
        Me.lblcCC.Text = "Call Center time:"
        Me.lblcCC.Visible = False
        '
        'lblCCSec
        '
        Me.lblCCSec.AutoSize = True
        Me.lblCCSec.Location = New System.Drawing.Point(295, 33)
        Me.lblCCSec.Name = "lblCCSec"
        Me.lblCCSec.Size = New System.Drawing.Size(46, 13)
        Me.lblCCSec.TabIndex = 3
        Me.lblCCSec.Text = "Second:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 13)
        Me.Label2.TabIndex = 1
        '
        'ccShift
        '
        Me.ccShift.Location = New System.Drawing.Point(358, 31)
        Me.ccShift.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.ccShift.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147483648})
        Me.ccShift.Name = "ccShift"
        Me.ccShift.Size = New System.Drawing.Size(58, 21)
        Me.ccShift.TabIndex = 2
        '
        'lblcCCShiftTimeExample
        '
        Me.lblcCCShiftTimeExample.AutoSize = True
        Me.lblcCCShiftTimeExample.Location = New System.Drawing.Point(6, 60)
        Me.lblcCCShiftTimeExample.Name = "lblcCCShiftTimeExample"
        Me.lblcCCShiftTimeExample.Size = New System.Drawing.Size(109, 13)
        Me.lblcCCShiftTimeExample.TabIndex = 0
        Me.lblcCCShiftTimeExample.Text = "Result Time Example:"
        Me.lblcCCShiftTimeExample.Visible = False
        '
        'lblCCMaxDefer
        '
        Me.lblCCMaxDefer.Location = New System.Drawing.Point(6, 17)
        Me.lblCCMaxDefer.Name = "lblCCMaxDefer"
        Me.lblCCMaxDefer.Size = New System.Drawing.Size(294, 37)
        Me.lblCCMaxDefer.TabIndex = 0
        Me.lblCCMaxDefer.Text = "Max Differ between Recorder server and callcenter: "
        '
        'gbLog
        '
        Me.gbLog.Controls.Add(Me.PictureBox1)
        Me.gbLog.Controls.Add(Me.lblHighLog)
        Me.gbLog.Controls.Add(Me.lblMedLog)
        Me.gbLog.Controls.Add(Me.lblNoLog)
        Me.gbLog.Controls.Add(Me.HighRadioButton)
        Me.gbLog.Controls.Add(Me.MedumRadioButton)
        Me.gbLog.Controls.Add(Me.NoneRadioButton)
        Me.gbLog.Location = New System.Drawing.Point(6, 118)
        Me.gbLog.Name = "gbLog"
        Me.gbLog.Size = New System.Drawing.Size(428, 87)
        Me.gbLog.TabIndex = 0
        Me.gbLog.TabStop = False
        Me.gbLog.Text = "Log"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 18)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(14, 60)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'lblHighLog
        '
        Me.lblHighLog.AutoSize = True
        Me.lblHighLog.Location = New System.Drawing.Point(98, 65)
        Me.lblHighLog.Name = "lblHighLog"
        Me.lblHighLog.Size = New System.Drawing.Size(34, 13)
        Me.lblHighLog.TabIndex = 9
        Me.lblHighLog.Text = "log all"
        '
        'lblMedLog
        '
        Me.lblMedLog.Location = New System.Drawing.Point(98, 44)
        Me.lblMedLog.Name = "lblMedLog"
        Me.lblMedLog.Size = New System.Drawing.Size(198, 34)
        Me.lblMedLog.TabIndex = 10
        Me.lblMedLog.Text = "Log only SERIOUS exception and errors"
        '
        'lblNoLog
        '
        Me.lblNoLog.AutoSize = True
        Me.lblNoLog.Location = New System.Drawing.Point(98, 22)
        Me.lblNoLog.Name = "lblNoLog"
        Me.lblNoLog.Size = New System.Drawing.Size(40, 13)
        Me.lblNoLog.TabIndex = 8
        Me.lblNoLog.Text = "No Log"
        '
        'HighRadioButton
        '
        Me.HighRadioButton.AutoSize = True
        Me.HighRadioButton.Location = New System.Drawing.Point(26, 61)
        Me.HighRadioButton.Name = "HighRadioButton"
        Me.HighRadioButton.Size = New System.Drawing.Size(46, 17)
        Me.HighRadioButton.TabIndex = 2
        Me.HighRadioButton.Text = "&High"
        Me.HighRadioButton.UseVisualStyleBackColor = True
        '
        'MedumRadioButton
        '
        Me.MedumRadioButton.AutoSize = True
        Me.MedumRadioButton.Location = New System.Drawing.Point(26, 41)
        Me.MedumRadioButton.Name = "MedumRadioButton"
        Me.MedumRadioButton.Size = New System.Drawing.Size(61, 17)
        Me.MedumRadioButton.TabIndex = 1
        Me.MedumRadioButton.Text = "&Medium"
        Me.MedumRadioButton.UseVisualStyleBackColor = True
        '
        'NoneRadioButton
        '
        Me.NoneRadioButton.AutoSize = True
        Me.NoneRadioButton.Checked = True
        Me.NoneRadioButton.Location = New System.Drawing.Point(26, 18)
        Me.NoneRadioButton.Name = "NoneRadioButton"
        Me.NoneRadioButton.Size = New System.Drawing.Size(50, 17)
        Me.NoneRadioButton.TabIndex = 0
        Me.NoneRadioButton.TabStop = True
        Me.NoneRadioButton.Text = "&None"
        Me.NoneRadioButton.UseVisualStyleBackColor = True
        '
        'imlstLogs
        '
        Me.imlstLogs.ImageStream = CType(resources.GetObject("imlstLogs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlstLogs.TransparentColor = System.Drawing.Color.Transparent
        Me.imlstLogs.Images.SetKeyName(0, "")
        Me.imlstLogs.Images.SetKeyName(1, "")
        Me.imlstLogs.Images.SetKeyName(2, "")
        Me.imlstLogs.Images.SetKeyName(3, "Cabview 001.ico")
        Me.imlstLogs.Images.SetKeyName(4, "Mmsys 003.ico")
        '
        'tpIconWindow
        '
        Me.tpIconWindow.Controls.Add(Me.gbIconWindow)
        Me.tpIconWindow.Controls.Add(Me.TransparentCheckBox)
        Me.tpIconWindow.Controls.Add(Me.chkShowIcon)
        Me.tpIconWindow.ImageKey = "IconWindowBKG.bmp"
        Me.tpIconWindow.Location = New System.Drawing.Point(4, 23)
        Me.tpIconWindow.Name = "tpIconWindow"
        Me.tpIconWindow.Padding = New System.Windows.Forms.Padding(3)
        Me.tpIconWindow.Size = New System.Drawing.Size(441, 463)
        Me.tpIconWindow.TabIndex = 0
        Me.tpIconWindow.Text = "پنجره تماس"
        Me.tpIconWindow.UseVisualStyleBackColor = True
        '
        'gbIconWindow
        '
        Me.gbIconWindow.Controls.Add(Me.Label8)
        Me.gbIconWindow.Controls.Add(Me.gbIconWinShow)
        Me.gbIconWindow.Controls.Add(Me.gbIconWinSize)
        Me.gbIconWindow.Controls.Add(Me.TopmostCheckBox)
        Me.gbIconWindow.Location = New System.Drawing.Point(3, 42)
        Me.gbIconWindow.Name = "gbIconWindow"
        Me.gbIconWindow.Size = New System.Drawing.Size(432, 273)
        Me.gbIconWindow.TabIndex = 2
        Me.gbIconWindow.TabStop = False
        Me.gbIconWindow.Text = "IconWindows settings"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Silver
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Location = New System.Drawing.Point(6, 60)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(290, 2)
        Me.Label8.TabIndex = 1
        '
        'gbIconWinShow
        '
        Me.gbIconWinShow.Controls.Add(Me.AllRadioButton)
        Me.gbIconWinShow.Controls.Add(Me.CidRadioButton)
        Me.gbIconWinShow.Controls.Add(Me.DiallingRadioButton)
        Me.gbIconWinShow.Controls.Add(Me.lblMinutes)
        Me.gbIconWinShow.Controls.Add(Me.LongtimeRadioButton)
        Me.gbIconWinShow.Controls.Add(Me.LongTimeNumericUpDown)
        Me.gbIconWinShow.Location = New System.Drawing.Point(6, 65)
        Me.gbIconWinShow.Name = "gbIconWinShow"
        Me.gbIconWinShow.Size = New System.Drawing.Size(420, 114)
        Me.gbIconWinShow.TabIndex = 2
        Me.gbIconWinShow.TabStop = False
        Me.gbIconWinShow.Text = "Show:"
        '
        'AllRadioButton
        '
        Me.AllRadioButton.AutoSize = True
        Me.AllRadioButton.Checked = True
        Me.AllRadioButton.Location = New System.Drawing.Point(14, 15)
        Me.AllRadioButton.Name = "AllRadioButton"
        Me.AllRadioButton.Size = New System.Drawing.Size(36, 17)
        Me.AllRadioButton.TabIndex = 0
        Me.AllRadioButton.TabStop = True
        Me.AllRadioButton.Text = "&All"
        Me.AllRadioButton.UseVisualStyleBackColor = True
        '
        'CidRadioButton
        '
        Me.CidRadioButton.AutoSize = True
        Me.CidRadioButton.Location = New System.Drawing.Point(14, 38)
        Me.CidRadioButton.Name = "CidRadioButton"
        Me.CidRadioButton.Size = New System.Drawing.Size(40, 17)
        Me.CidRadioButton.TabIndex = 1
        Me.CidRadioButton.TabStop = True
        Me.CidRadioButton.Text = "Cid"
        Me.CidRadioButton.UseVisualStyleBackColor = True
        '
        'DiallingRadioButton
        '
        Me.DiallingRadioButton.AutoSize = True
        Me.DiallingRadioButton.Location = New System.Drawing.Point(14, 61)
        Me.DiallingRadioButton.Name = "DiallingRadioButton"
        Me.DiallingRadioButton.Size = New System.Drawing.Size(58, 17)
        Me.DiallingRadioButton.TabIndex = 2
        Me.DiallingRadioButton.TabStop = True
        Me.DiallingRadioButton.Text = "Dialling"
        Me.DiallingRadioButton.UseVisualStyleBackColor = True
        '
        'lblMinutes
        '
        Me.lblMinutes.AutoSize = True
        Me.lblMinutes.Location = New System.Drawing.Point(160, 87)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(54, 13)
        Me.lblMinutes.TabIndex = 5
        Me.lblMinutes.Text = "(seconds)"
        '
        'LongtimeRadioButton
        '
        Me.LongtimeRadioButton.AutoSize = True
        Me.LongtimeRadioButton.Location = New System.Drawing.Point(14, 85)
        Me.LongtimeRadioButton.Name = "LongtimeRadioButton"
        Me.LongtimeRadioButton.Size = New System.Drawing.Size(89, 17)
        Me.LongtimeRadioButton.TabIndex = 3
        Me.LongtimeRadioButton.TabStop = True
        Me.LongtimeRadioButton.Text = "Long time call"
        Me.LongtimeRadioButton.UseVisualStyleBackColor = True
        '
        'LongTimeNumericUpDown
        '
        Me.LongTimeNumericUpDown.Location = New System.Drawing.Point(105, 85)
        Me.LongTimeNumericUpDown.Maximum = New Decimal(New Integer() {1874919423, 2328306, 0, 0})
        Me.LongTimeNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LongTimeNumericUpDown.Name = "LongTimeNumericUpDown"
        Me.LongTimeNumericUpDown.Size = New System.Drawing.Size(49, 21)
        Me.LongTimeNumericUpDown.TabIndex = 4
        Me.LongTimeNumericUpDown.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'gbIconWinSize
        '
        Me.gbIconWinSize.Controls.Add(Me.Label11)
        Me.gbIconWinSize.Controls.Add(Me.lblSizeH)
        Me.gbIconWinSize.Controls.Add(Me.lblSizeW)
        Me.gbIconWinSize.Controls.Add(Me.HeightNumericUpDown)
        Me.gbIconWinSize.Controls.Add(Me.WidthNumericUpDown)
        Me.gbIconWinSize.Controls.Add(Me.CustomSizeRadioButton)
        Me.gbIconWinSize.Controls.Add(Me.DefaultSizeRadioButton)
        Me.gbIconWinSize.Location = New System.Drawing.Point(6, 185)
        Me.gbIconWinSize.Name = "gbIconWinSize"
        Me.gbIconWinSize.Size = New System.Drawing.Size(420, 84)
        Me.gbIconWinSize.TabIndex = 3
        Me.gbIconWinSize.TabStop = False
        Me.gbIconWinSize.Text = "Size"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(245, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "pt"
        '
        'lblSizeH
        '
        Me.lblSizeH.AutoSize = True
        Me.lblSizeH.Location = New System.Drawing.Point(178, 20)
        Me.lblSizeH.Name = "lblSizeH"
        Me.lblSizeH.Size = New System.Drawing.Size(63, 13)
        Me.lblSizeH.TabIndex = 2
        Me.lblSizeH.Text = "Heigth: 180"
        '
        'lblSizeW
        '
        Me.lblSizeW.AutoSize = True
        Me.lblSizeW.Location = New System.Drawing.Point(107, 20)
        Me.lblSizeW.Name = "lblSizeW"
        Me.lblSizeW.Size = New System.Drawing.Size(60, 13)
        Me.lblSizeW.TabIndex = 1
        Me.lblSizeW.Text = "Width: 260"
        '
        'HeightNumericUpDown
        '
        Me.HeightNumericUpDown.Enabled = False
        Me.HeightNumericUpDown.Location = New System.Drawing.Point(181, 50)
        Me.HeightNumericUpDown.Maximum = New Decimal(New Integer() {400, 0, 0, 0})
        Me.HeightNumericUpDown.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.HeightNumericUpDown.Name = "HeightNumericUpDown"
        Me.HeightNumericUpDown.Size = New System.Drawing.Size(57, 21)
        Me.HeightNumericUpDown.TabIndex = 5
        Me.HeightNumericUpDown.Value = New Decimal(New Integer() {frmIconWindowHeight, 0, 0, 0})
        '
        'WidthNumericUpDown
        '
        Me.WidthNumericUpDown.Enabled = False
        Me.WidthNumericUpDown.Location = New System.Drawing.Point(110, 50)
        Me.WidthNumericUpDown.Maximum = New Decimal(New Integer() {400, 0, 0, 0})
        Me.WidthNumericUpDown.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.WidthNumericUpDown.Name = "WidthNumericUpDown"
        Me.WidthNumericUpDown.Size = New System.Drawing.Size(65, 21)
        Me.WidthNumericUpDown.TabIndex = 4
        Me.WidthNumericUpDown.Value = New Decimal(New Integer() {frmIconWindowWidth, 0, 0, 0})
        '
        'CustomSizeRadioButton
        '
        Me.CustomSizeRadioButton.AutoSize = True
        Me.CustomSizeRadioButton.Location = New System.Drawing.Point(14, 53)
        Me.CustomSizeRadioButton.Name = "CustomSizeRadioButton"
        Me.CustomSizeRadioButton.Size = New System.Drawing.Size(61, 17)
        Me.CustomSizeRadioButton.TabIndex = 3
        Me.CustomSizeRadioButton.Text = "Custom"
        Me.CustomSizeRadioButton.UseVisualStyleBackColor = True
        '
        'DefaultSizeRadioButton
        '
        Me.DefaultSizeRadioButton.AutoSize = True
        Me.DefaultSizeRadioButton.Checked = True
        Me.DefaultSizeRadioButton.Location = New System.Drawing.Point(14, 20)
        Me.DefaultSizeRadioButton.Name = "DefaultSizeRadioButton"
        Me.DefaultSizeRadioButton.Size = New System.Drawing.Size(82, 17)
        Me.DefaultSizeRadioButton.TabIndex = 0
        Me.DefaultSizeRadioButton.TabStop = True
        Me.DefaultSizeRadioButton.Text = "Default Size"
        Me.DefaultSizeRadioButton.UseVisualStyleBackColor = True
        '
        'TopmostCheckBox
        '
        Me.TopmostCheckBox.AutoSize = True
        Me.TopmostCheckBox.Checked = True
        Me.TopmostCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TopmostCheckBox.Location = New System.Drawing.Point(6, 31)
        Me.TopmostCheckBox.Name = "TopmostCheckBox"
        Me.TopmostCheckBox.Size = New System.Drawing.Size(124, 17)
        Me.TopmostCheckBox.TabIndex = 0
        Me.TopmostCheckBox.Text = "Always show on Top"
        Me.TopmostCheckBox.UseVisualStyleBackColor = True
        '
        'TransparentCheckBox
        '
        Me.TransparentCheckBox.AutoSize = True
        Me.TransparentCheckBox.Location = New System.Drawing.Point(457, 450)
        Me.TransparentCheckBox.Name = "TransparentCheckBox"
        Me.TransparentCheckBox.Size = New System.Drawing.Size(140, 17)
        Me.TransparentCheckBox.TabIndex = 16
        Me.TransparentCheckBox.Text = "Complete Transparency"
        Me.TransparentCheckBox.UseVisualStyleBackColor = True
        Me.TransparentCheckBox.Visible = False
        '
        'chkShowIcon
        '
        Me.chkShowIcon.AutoSize = True
        Me.chkShowIcon.Checked = True
        Me.chkShowIcon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowIcon.Location = New System.Drawing.Point(9, 19)
        Me.chkShowIcon.Name = "chkShowIcon"
        Me.chkShowIcon.Size = New System.Drawing.Size(117, 17)
        Me.chkShowIcon.TabIndex = 1
        Me.chkShowIcon.Text = "&Show Icon Window"
        Me.chkShowIcon.UseVisualStyleBackColor = True
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.UcSettingManagement1)
        Me.tpGeneral.Controls.Add(Me.gbStatus)
        Me.tpGeneral.Controls.Add(Me.gbdblClick)
        Me.tpGeneral.Controls.Add(Me.chkAutoRun)
        Me.tpGeneral.Controls.Add(Me.gbLog)
        Me.tpGeneral.Controls.Add(Me.gbTA)
        Me.tpGeneral.Controls.Add(Me.gbRecordsList)
        Me.tpGeneral.Controls.Add(Me.gbLanguage)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 23)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(441, 463)
        Me.tpGeneral.TabIndex = 4
        Me.tpGeneral.Text = "عمومی"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'UcSettingManagement1
        '
        Me.UcSettingManagement1.BackColor = System.Drawing.Color.Transparent
        Me.UcSettingManagement1.BackgroundImage = CType(resources.GetObject("UcSettingManagement1.BackgroundImage"), System.Drawing.Image)
        Me.UcSettingManagement1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UcSettingManagement1.ConnectionString = ""
        Me.UcSettingManagement1.Location = New System.Drawing.Point(10, 420)
        Me.UcSettingManagement1.Name = "UcSettingManagement1"
        Me.UcSettingManagement1.Size = New System.Drawing.Size(41, 40)
        Me.UcSettingManagement1.TabIndex = 7
        Me.UcSettingManagement1.UserId = 0
        Me.UcSettingManagement1.Visible = False
        '
        'gbStatus
        '
        Me.gbStatus.Controls.Add(Me.btnPrintSetup)
        Me.gbStatus.Controls.Add(Me.lblcTimer)
        Me.gbStatus.Controls.Add(Me.lblcSysTime)
        Me.gbStatus.Controls.Add(Me.lblcTC)
        Me.gbStatus.Controls.Add(Me.lblTimer)
        Me.gbStatus.Controls.Add(Me.lblcSql)
        Me.gbStatus.Controls.Add(Me.lblSysTime)
        Me.gbStatus.Controls.Add(Me.lblTC)
        Me.gbStatus.Controls.Add(Me.lblcDuration)
        Me.gbStatus.Controls.Add(Me.btnSqlServer)
        Me.gbStatus.Controls.Add(Me.lblSqlServerStatus)
        Me.gbStatus.Controls.Add(Me.btnTC)
        Me.gbStatus.Controls.Add(Me.lblDuration)
        Me.gbStatus.Location = New System.Drawing.Point(6, 281)
        Me.gbStatus.Name = "gbStatus"
        Me.gbStatus.Size = New System.Drawing.Size(428, 136)
        Me.gbStatus.TabIndex = 2
        Me.gbStatus.TabStop = False
        Me.gbStatus.Text = "Status"
        '
        'btnPrintSetup
        '
        Me.btnPrintSetup.Location = New System.Drawing.Point(325, 23)
        Me.btnPrintSetup.Name = "btnPrintSetup"
        Me.btnPrintSetup.Size = New System.Drawing.Size(96, 23)
        Me.btnPrintSetup.TabIndex = 6
        Me.btnPrintSetup.Text = "تنظیمات چاپ"
        Me.btnPrintSetup.UseVisualStyleBackColor = True
        '
        'lblcTimer
        '
        Me.lblcTimer.AutoSize = True
        Me.lblcTimer.Location = New System.Drawing.Point(8, 23)
        Me.lblcTimer.Name = "lblcTimer"
        Me.lblcTimer.Size = New System.Drawing.Size(73, 13)
        Me.lblcTimer.TabIndex = 0
        Me.lblcTimer.Text = "Time elapsed:"
        '
        'lblcSysTime
        '
        Me.lblcSysTime.AutoSize = True
        Me.lblcSysTime.Location = New System.Drawing.Point(8, 45)
        Me.lblcSysTime.Name = "lblcSysTime"
        Me.lblcSysTime.Size = New System.Drawing.Size(71, 13)
        Me.lblcSysTime.TabIndex = 1
        Me.lblcSysTime.Text = "System Time:"
        '
        'lblcTC
        '
        Me.lblcTC.AutoSize = True
        Me.lblcTC.Location = New System.Drawing.Point(8, 85)
        Me.lblcTC.Name = "lblcTC"
        Me.lblcTC.Size = New System.Drawing.Size(88, 13)
        Me.lblcTC.TabIndex = 15
        Me.lblcTC.Text = "NorvivexCentralizer:"
        '
        'lblTimer
        '
        Me.lblTimer.AutoSize = True
        Me.lblTimer.Location = New System.Drawing.Point(183, 23)
        Me.lblTimer.Name = "lblTimer"
        Me.lblTimer.Size = New System.Drawing.Size(0, 13)
        Me.lblTimer.TabIndex = 2
        '
        'lblcSql
        '
        Me.lblcSql.AutoSize = True
        Me.lblcSql.Location = New System.Drawing.Point(8, 65)
        Me.lblcSql.Name = "lblcSql"
        Me.lblcSql.Size = New System.Drawing.Size(60, 13)
        Me.lblcSql.TabIndex = 15
        Me.lblcSql.Text = "Sql Server:"
        '
        'lblSysTime
        '
        Me.lblSysTime.AutoSize = True
        Me.lblSysTime.Location = New System.Drawing.Point(183, 43)
        Me.lblSysTime.Name = "lblSysTime"
        Me.lblSysTime.Size = New System.Drawing.Size(0, 13)
        Me.lblSysTime.TabIndex = 3
        '
        'lblTC
        '
        Me.lblTC.AutoSize = True
        Me.lblTC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblTC.ForeColor = System.Drawing.Color.Red
        Me.lblTC.Location = New System.Drawing.Point(183, 86)
        Me.lblTC.Name = "lblTC"
        Me.lblTC.Size = New System.Drawing.Size(89, 13)
        Me.lblTC.TabIndex = 1
        Me.lblTC.Text = "Not Connected"
        '
        'lblcDuration
        '
        Me.lblcDuration.AutoSize = True
        Me.lblcDuration.Location = New System.Drawing.Point(8, 104)
        Me.lblcDuration.Name = "lblcDuration"
        Me.lblcDuration.Size = New System.Drawing.Size(52, 13)
        Me.lblcDuration.TabIndex = 7
        Me.lblcDuration.Text = "Duration:"
        '
        'btnSqlServer
        '
        Me.btnSqlServer.Location = New System.Drawing.Point(325, 57)
        Me.btnSqlServer.Name = "btnSqlServer"
        Me.btnSqlServer.Size = New System.Drawing.Size(96, 22)
        Me.btnSqlServer.TabIndex = 2
        Me.btnSqlServer.Text = "Connect"
        Me.btnSqlServer.UseVisualStyleBackColor = True
        '
        'lblSqlServerStatus
        '
        Me.lblSqlServerStatus.AutoSize = True
        Me.lblSqlServerStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblSqlServerStatus.ForeColor = System.Drawing.Color.Red
        Me.lblSqlServerStatus.Location = New System.Drawing.Point(183, 65)
        Me.lblSqlServerStatus.Name = "lblSqlServerStatus"
        Me.lblSqlServerStatus.Size = New System.Drawing.Size(89, 13)
        Me.lblSqlServerStatus.TabIndex = 1
        Me.lblSqlServerStatus.Text = "Not Connected"
        '
        'btnTC
        '
        Me.btnTC.Location = New System.Drawing.Point(325, 83)
        Me.btnTC.Name = "btnTC"
        Me.btnTC.Size = New System.Drawing.Size(97, 22)
        Me.btnTC.TabIndex = 2
        Me.btnTC.Text = "Connect"
        Me.btnTC.UseVisualStyleBackColor = True
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(183, 104)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(51, 13)
        Me.lblDuration.TabIndex = 8
        Me.lblDuration.Text = "00:00:00"
        '
        'gbdblClick
        '
        Me.gbdblClick.Controls.Add(Me.rbProfPlay)
        Me.gbdblClick.Controls.Add(Me.rbSimple)
        Me.gbdblClick.Location = New System.Drawing.Point(275, 211)
        Me.gbdblClick.Name = "gbdblClick"
        Me.gbdblClick.Size = New System.Drawing.Size(159, 64)
        Me.gbdblClick.TabIndex = 6
        Me.gbdblClick.TabStop = False
        Me.gbdblClick.Text = "DBL Click Action"
        '
        'rbProfPlay
        '
        Me.rbProfPlay.AutoSize = True
        Me.rbProfPlay.Checked = True
        Me.rbProfPlay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbProfPlay.Location = New System.Drawing.Point(12, 18)
        Me.rbProfPlay.Name = "rbProfPlay"
        Me.rbProfPlay.Size = New System.Drawing.Size(106, 17)
        Me.rbProfPlay.TabIndex = 1
        Me.rbProfPlay.TabStop = True
        Me.rbProfPlay.Text = "Professional Play"
        Me.rbProfPlay.UseVisualStyleBackColor = True
        '
        'rbSimple
        '
        Me.rbSimple.AutoSize = True
        Me.rbSimple.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbSimple.Location = New System.Drawing.Point(12, 37)
        Me.rbSimple.Name = "rbSimple"
        Me.rbSimple.Size = New System.Drawing.Size(78, 17)
        Me.rbSimple.TabIndex = 1
        Me.rbSimple.Text = "Simple Play"
        Me.rbSimple.UseVisualStyleBackColor = True
        '
        'chkAutoRun
        '
        Me.chkAutoRun.AutoSize = True
        Me.chkAutoRun.Location = New System.Drawing.Point(10, 10)
        Me.chkAutoRun.Name = "chkAutoRun"
        Me.chkAutoRun.Size = New System.Drawing.Size(228, 17)
        Me.chkAutoRun.TabIndex = 2
        Me.chkAutoRun.Text = "Run automatically  when windows  startup"
        Me.chkAutoRun.UseVisualStyleBackColor = True
        '
        'gbTA
        '
        Me.gbTA.Controls.Add(Me.chkTAArchiveServer)
        Me.gbTA.Controls.Add(Me.chkTARecordServer)
        Me.gbTA.Controls.Add(Me.chkTAClient)
        Me.gbTA.Location = New System.Drawing.Point(6, 33)
        Me.gbTA.Name = "gbTA"
        Me.gbTA.Size = New System.Drawing.Size(302, 82)
        Me.gbTA.TabIndex = 1
        Me.gbTA.TabStop = False
        Me.gbTA.Text = "Auto Time Adjusting"
        '
        'chkTAArchiveServer
        '
        Me.chkTAArchiveServer.AutoSize = True
        Me.chkTAArchiveServer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTAArchiveServer.Location = New System.Drawing.Point(6, 62)
        Me.chkTAArchiveServer.Name = "chkTAArchiveServer"
        Me.chkTAArchiveServer.Size = New System.Drawing.Size(170, 17)
        Me.chkTAArchiveServer.TabIndex = 2
        Me.chkTAArchiveServer.Text = "Archive Server Time Adjusting"
        Me.chkTAArchiveServer.UseVisualStyleBackColor = True
        '
        'chkTARecordServer
        '
        Me.chkTARecordServer.AutoSize = True
        Me.chkTARecordServer.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTARecordServer.Location = New System.Drawing.Point(6, 43)
        Me.chkTARecordServer.Name = "chkTARecordServer"
        Me.chkTARecordServer.Size = New System.Drawing.Size(183, 17)
        Me.chkTARecordServer.TabIndex = 1
        Me.chkTARecordServer.Text = "Recorder Servers Time Adjusting"
        Me.chkTARecordServer.UseVisualStyleBackColor = True
        '
        'chkTAClient
        '
        Me.chkTAClient.AutoSize = True
        Me.chkTAClient.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkTAClient.Location = New System.Drawing.Point(6, 23)
        Me.chkTAClient.Name = "chkTAClient"
        Me.chkTAClient.Size = New System.Drawing.Size(125, 17)
        Me.chkTAClient.TabIndex = 0
        Me.chkTAClient.Text = "Client Time adjusting"
        Me.chkTAClient.UseVisualStyleBackColor = True
        '
        'gbRecordsList
        '
        Me.gbRecordsList.Controls.Add(Me.chkDecodeFSK)
        Me.gbRecordsList.Controls.Add(Me.chkpoll)
        Me.gbRecordsList.Location = New System.Drawing.Point(6, 211)
        Me.gbRecordsList.Name = "gbRecordsList"
        Me.gbRecordsList.Size = New System.Drawing.Size(263, 64)
        Me.gbRecordsList.TabIndex = 5
        Me.gbRecordsList.TabStop = False
        Me.gbRecordsList.Text = "Records List"
        '
        'chkDecodeFSK
        '
        Me.chkDecodeFSK.AutoSize = True
        Me.chkDecodeFSK.Location = New System.Drawing.Point(6, 37)
        Me.chkDecodeFSK.Name = "chkDecodeFSK"
        Me.chkDecodeFSK.Size = New System.Drawing.Size(82, 17)
        Me.chkDecodeFSK.TabIndex = 2
        Me.chkDecodeFSK.Text = "Decode  fsk"
        Me.chkDecodeFSK.UseVisualStyleBackColor = True
        '
        'chkpoll
        '
        Me.chkpoll.AutoSize = True
        Me.chkpoll.Checked = True
        Me.chkpoll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkpoll.Location = New System.Drawing.Point(6, 20)
        Me.chkpoll.Name = "chkpoll"
        Me.chkpoll.Size = New System.Drawing.Size(168, 17)
        Me.chkpoll.TabIndex = 1
        Me.chkpoll.Text = "Enable Alarming New Records"
        Me.chkpoll.UseVisualStyleBackColor = True
        '
        'gbLanguage
        '
        Me.gbLanguage.Controls.Add(Me.rbFarsi)
        Me.gbLanguage.Controls.Add(Me.rbEnglish)
        Me.gbLanguage.Location = New System.Drawing.Point(314, 33)
        Me.gbLanguage.Name = "gbLanguage"
        Me.gbLanguage.Size = New System.Drawing.Size(120, 82)
        Me.gbLanguage.TabIndex = 2
        Me.gbLanguage.TabStop = False
        Me.gbLanguage.Text = "Language"
        '
        'rbFarsi
        '
        Me.rbFarsi.AutoSize = True
        Me.rbFarsi.Checked = True
        Me.rbFarsi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFarsi.Location = New System.Drawing.Point(10, 46)
        Me.rbFarsi.Name = "rbFarsi"
        Me.rbFarsi.Size = New System.Drawing.Size(64, 17)
        Me.rbFarsi.TabIndex = 1
        Me.rbFarsi.TabStop = True
        Me.rbFarsi.Text = "فارسی"
        Me.rbFarsi.UseVisualStyleBackColor = True
        '
        'rbEnglish
        '
        Me.rbEnglish.AutoSize = True
        Me.rbEnglish.Location = New System.Drawing.Point(10, 23)
        Me.rbEnglish.Name = "rbEnglish"
        Me.rbEnglish.Size = New System.Drawing.Size(58, 17)
        Me.rbEnglish.TabIndex = 0
        Me.rbEnglish.Text = English
        Me.rbEnglish.UseVisualStyleBackColor = True
        '
        'tcMainSetting
        '
        Me.tcMainSetting.Controls.Add(Me.tpGeneral)
        Me.tcMainSetting.Controls.Add(Me.tpIconWindow)
        Me.tcMainSetting.Controls.Add(Me.tpCallCenter)
        Me.tcMainSetting.Controls.Add(Me.tpArchiveServer)
        Me.tcMainSetting.Controls.Add(Me.tpSecurity)
        Me.tcMainSetting.Controls.Add(Me.tpEnterprise)
        Me.tcMainSetting.Controls.Add(Me.tpCartables)
        Me.tcMainSetting.ItemSize = New System.Drawing.Size(43, 19)
        Me.tcMainSetting.Location = New System.Drawing.Point(7, 12)
        Me.tcMainSetting.Name = "tcMainSetting"
        Me.tcMainSetting.SelectedIndex = 0
        Me.tcMainSetting.Size = New System.Drawing.Size(449, 490)
        Me.tcMainSetting.TabIndex = 0
        '
        'tpEnterprise
        '
        Me.tpEnterprise.Controls.Add(Me.btnDBApply)
        Me.tpEnterprise.Controls.Add(Me.tcRecorderServers)
        Me.tpEnterprise.Location = New System.Drawing.Point(4, 23)
        Me.tpEnterprise.Name = "tpEnterprise"
        Me.tpEnterprise.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEnterprise.Size = New System.Drawing.Size(441, 463)
        Me.tpEnterprise.TabIndex = 9
        Me.tpEnterprise.Text = "رکوردر سرور"
        Me.tpEnterprise.UseVisualStyleBackColor = True
        '
        'btnDBApply
        '
        Me.btnDBApply.Location = New System.Drawing.Point(359, 5)
        Me.btnDBApply.Name = "btnDBApply"
        Me.btnDBApply.Size = New System.Drawing.Size(75, 23)
        Me.btnDBApply.TabIndex = 0
        Me.btnDBApply.Text = "Apply"
        Me.btnDBApply.UseVisualStyleBackColor = True
        '
        'tcRecorderServers
        '
        Me.tcRecorderServers.Controls.Add(Me.tpOfflineRecordServer)
        Me.tcRecorderServers.Controls.Add(Me.tpOfflineChannel)
        Me.tcRecorderServers.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tcRecorderServers.Location = New System.Drawing.Point(3, 10)
        Me.tcRecorderServers.Name = "tcRecorderServers"
        Me.tcRecorderServers.SelectedIndex = 0
        Me.tcRecorderServers.Size = New System.Drawing.Size(435, 450)
        Me.tcRecorderServers.TabIndex = 4
        '
        'tpOfflineRecordServer
        '
        Me.tpOfflineRecordServer.Controls.Add(Me.dgvOfflineRecordServer)
        Me.tpOfflineRecordServer.Location = New System.Drawing.Point(4, 22)
        Me.tpOfflineRecordServer.Name = "tpOfflineRecordServer"
        Me.tpOfflineRecordServer.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOfflineRecordServer.Size = New System.Drawing.Size(427, 424)
        Me.tpOfflineRecordServer.TabIndex = 0
        Me.tpOfflineRecordServer.Text = "RecordServers"
        Me.tpOfflineRecordServer.UseVisualStyleBackColor = True
        '
        'dgvOfflineRecordServer
        '
        Me.dgvOfflineRecordServer.AllowUserToAddRows = False
        Me.dgvOfflineRecordServer.AllowUserToOrderColumns = True
        Me.dgvOfflineRecordServer.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOfflineRecordServer.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colstatus, Me.colIsActive})
        Me.dgvOfflineRecordServer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOfflineRecordServer.Location = New System.Drawing.Point(3, 3)
        Me.dgvOfflineRecordServer.Name = "dgvOfflineRecordServer"
        Me.dgvOfflineRecordServer.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgvOfflineRecordServer.Size = New System.Drawing.Size(421, 418)
        Me.dgvOfflineRecordServer.TabIndex = 2
        '
        'colstatus
        '
        Me.colstatus.Frozen = True
        Me.colstatus.HeaderText = "Status"
        Me.colstatus.Name = "colstatus"
        Me.colstatus.ReadOnly = True
        Me.colstatus.Width = 40
        '
        'colIsActive
        '
        Me.colIsActive.HeaderText = "IsActive"
        Me.colIsActive.Name = "colIsActive"
        '
        'tpOfflineChannel
        '
        Me.tpOfflineChannel.Controls.Add(Me.dgvOfflineChannel)
        Me.tpOfflineChannel.Location = New System.Drawing.Point(4, 22)
        Me.tpOfflineChannel.Name = "tpOfflineChannel"
        Me.tpOfflineChannel.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOfflineChannel.Size = New System.Drawing.Size(427, 424)
        Me.tpOfflineChannel.TabIndex = 1
        Me.tpOfflineChannel.Text = "Channels"
        Me.tpOfflineChannel.UseVisualStyleBackColor = True
        '
        'dgvOfflineChannel
        '
        Me.dgvOfflineChannel.AllowUserToOrderColumns = True
        Me.dgvOfflineChannel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOfflineChannel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOfflineChannel.Location = New System.Drawing.Point(3, 3)
        Me.dgvOfflineChannel.Name = "dgvOfflineChannel"
        Me.dgvOfflineChannel.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.dgvOfflineChannel.Size = New System.Drawing.Size(421, 418)
        Me.dgvOfflineChannel.TabIndex = 3
        '
        'tpCartables
        '
        Me.tpCartables.Controls.Add(Me.UcCartables1)
        Me.tpCartables.Location = New System.Drawing.Point(4, 23)
        Me.tpCartables.Name = "tpCartables"
        Me.tpCartables.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCartables.Size = New System.Drawing.Size(441, 463)
        Me.tpCartables.TabIndex = 10
        Me.tpCartables.Text = "کارتابلها"
        Me.tpCartables.UseVisualStyleBackColor = True
        '
        'UcCartables1
        '
        Me.UcCartables1.AutoSize = True
        Me.UcCartables1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcCartables1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UcCartables1.Location = New System.Drawing.Point(3, 3)
        Me.UcCartables1.Name = "UcCartables1"
        Me.UcCartables1.Size = New System.Drawing.Size(435, 457)
        Me.UcCartables1.TabIndex = 0
        '
        'gbCardChannel
        '
        Me.gbCardChannel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.gbCardChannel.Controls.Add(Me.btntvRefresh)
        Me.gbCardChannel.Controls.Add(Me.Panel1)
        Me.gbCardChannel.Location = New System.Drawing.Point(478, 12)
        Me.gbCardChannel.Name = "gbCardChannel"
        Me.gbCardChannel.Size = New System.Drawing.Size(348, 486)
        Me.gbCardChannel.TabIndex = 35
        Me.gbCardChannel.TabStop = False
        Me.gbCardChannel.Text = "       Servers && Cards && Channels"
        '
        'btntvRefresh
        '
        Me.btntvRefresh.Location = New System.Drawing.Point(260, 7)
        Me.btntvRefresh.Name = "btntvRefresh"
        Me.btntvRefresh.Size = New System.Drawing.Size(82, 23)
        Me.btntvRefresh.TabIndex = 8
        Me.btntvRefresh.Text = "بروز رسانی"
        Me.btntvRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btntvRefresh.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.tv)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.lblcCards)
        Me.Panel1.Controls.Add(Me.chkNoChannel)
        Me.Panel1.Controls.Add(Me.chkAllChannel)
        Me.Panel1.Location = New System.Drawing.Point(6, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(336, 447)
        Me.Panel1.TabIndex = 7
        '
        'tv
        '
        Me.tv.CheckBoxes = True
        Me.tv.FullRowSelect = True
        Me.tv.ImageIndex = 0
        Me.tv.ImageList = Me.imlstLogs
        Me.tv.LabelEdit = True
        Me.tv.Location = New System.Drawing.Point(0, 26)
        Me.tv.Name = "tv"
        Me.tv.SelectedImageIndex = 0
        Me.tv.Size = New System.Drawing.Size(336, 418)
        Me.tv.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.opacityTrackBar)
        Me.GroupBox1.Location = New System.Drawing.Point(35, 54)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(140, 63)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "trancparency"
        Me.GroupBox1.Visible = False
        '
        'opacityTrackBar
        '
        Me.opacityTrackBar.AutoSize = False
        Me.opacityTrackBar.Location = New System.Drawing.Point(6, 18)
        Me.opacityTrackBar.Maximum = 20
        Me.opacityTrackBar.Name = "opacityTrackBar"
        Me.opacityTrackBar.Size = New System.Drawing.Size(128, 36)
        Me.opacityTrackBar.TabIndex = 0
        Me.opacityTrackBar.Value = 10
        '
        'lblcCards
        '
        Me.lblcCards.AutoSize = True
        Me.lblcCards.Location = New System.Drawing.Point(3, 7)
        Me.lblcCards.Name = "lblcCards"
        Me.lblcCards.Size = New System.Drawing.Size(89, 13)
        Me.lblcCards.TabIndex = 0
        Me.lblcCards.Text = "Servers && Cards:"
        '
        'chkNoChannel
        '
        Me.chkNoChannel.AutoSize = True
        Me.chkNoChannel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkNoChannel.Location = New System.Drawing.Point(176, 4)
        Me.chkNoChannel.Name = "chkNoChannel"
        Me.chkNoChannel.Size = New System.Drawing.Size(63, 16)
        Me.chkNoChannel.TabIndex = 0
        Me.chkNoChannel.Text = "هیچ کدام"
        Me.chkNoChannel.UseVisualStyleBackColor = True
        '
        'chkAllChannel
        '
        Me.chkAllChannel.AutoSize = True
        Me.chkAllChannel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.chkAllChannel.Location = New System.Drawing.Point(261, 4)
        Me.chkAllChannel.Name = "chkAllChannel"
        Me.chkAllChannel.Size = New System.Drawing.Size(71, 16)
        Me.chkAllChannel.TabIndex = 0
        Me.chkAllChannel.Text = "تمام کانالها"
        Me.chkAllChannel.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        Me.Timer1.Tag = "-4"
        '
        'sfd
        '
        Me.sfd.Filter = "Text files(*.txt)|All files(*.*)"
        '
        'imlstChannelAccess
        '
        Me.imlstChannelAccess.ImageStream = CType(resources.GetObject("imlstChannelAccess.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlstChannelAccess.TransparentColor = System.Drawing.Color.Blue
        Me.imlstChannelAccess.Images.SetKeyName(0, "")
        Me.imlstChannelAccess.Images.SetKeyName(1, "")
        Me.imlstChannelAccess.Images.SetKeyName(2, "")
        Me.imlstChannelAccess.Images.SetKeyName(3, "")
        Me.imlstChannelAccess.Images.SetKeyName(4, "")
        Me.imlstChannelAccess.Images.SetKeyName(5, "")
        Me.imlstChannelAccess.Images.SetKeyName(6, "")
        Me.imlstChannelAccess.Images.SetKeyName(7, "")
        Me.imlstChannelAccess.Images.SetKeyName(8, "")
        Me.imlstChannelAccess.Images.SetKeyName(9, "")
        Me.imlstChannelAccess.Images.SetKeyName(10, "")
        Me.imlstChannelAccess.Images.SetKeyName(11, "")
        Me.imlstChannelAccess.Images.SetKeyName(12, "")
        Me.imlstChannelAccess.Images.SetKeyName(13, "")
        Me.imlstChannelAccess.Images.SetKeyName(14, "Xpsp2res 064.ico")
        Me.imlstChannelAccess.Images.SetKeyName(15, "Xpsp1res 001.ico")
        '
        'lblNotSave
        '
        Me.lblNotSave.AutoSize = True
        Me.lblNotSave.Location = New System.Drawing.Point(6, 26)
        Me.lblNotSave.Name = "lblNotSave"
        Me.lblNotSave.Size = New System.Drawing.Size(72, 13)
        Me.lblNotSave.TabIndex = 1
        Me.lblNotSave.Text = "After(Hours):"
        '
        'nudNotSaveAlarm
        '
        Me.nudNotSaveAlarm.Location = New System.Drawing.Point(89, 24)
        Me.nudNotSaveAlarm.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.nudNotSaveAlarm.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudNotSaveAlarm.Name = "nudNotSaveAlarm"
        Me.nudNotSaveAlarm.Size = New System.Drawing.Size(69, 21)
        Me.nudNotSaveAlarm.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.nudNotSaveAlarm)
        Me.GroupBox2.Controls.Add(Me.lblNotSave)
        Me.GroupBox2.Location = New System.Drawing.Point(872, 556)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(191, 56)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Not Saving Alarm"
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "User_256x256.png")
        Me.ImageList2.Images.SetKeyName(1, "User_256x256.png")
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(464, 542)
        Me.Controls.Add(Me.DefaultButton)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gbCardChannel)
        Me.Controls.Add(Me.CancelSetting)
        Me.Controls.Add(Me.tcMainSetting)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.OkButton)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.Tag = ""
        Me.Text = "Setting"
        Me.tpSecurity.ResumeLayout(False)
        Me.pnlSecurity.ResumeLayout(False)
        Me.pnlSecurity.PerformLayout()
        Me.pnlPermissions.ResumeLayout(False)
        Me.pnlPermissions.PerformLayout()
        CType(Me.picPleaseWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPermissions.ResumeLayout(False)
        Me.gbPermissions.PerformLayout()
        Me.tcPermision.ResumeLayout(False)
        Me.tbAllRecords.ResumeLayout(False)
        Me.tbAllRecords.PerformLayout()
        Me.tbCallCenter.ResumeLayout(False)
        Me.tbCallCenter.PerformLayout()
        Me.tbFax.ResumeLayout(False)
        Me.tbFax.PerformLayout()
        Me.tbCartables.ResumeLayout(False)
        Me.tbCartables.PerformLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbPhoneBook.ResumeLayout(False)
        Me.tbPhoneBook.PerformLayout()
        CType(Me.dgvUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbUserSecurity.ResumeLayout(False)
        Me.tbUserSecurity.PerformLayout()
        CType(Me.picSec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpArchiveServer.ResumeLayout(False)
        Me.tcArchiveServer.ResumeLayout(False)
        Me.tbArchiveGeneralSetting.ResumeLayout(False)
        Me.pnlArchiveServer.ResumeLayout(False)
        Me.pnlArchiveServer.PerformLayout()
        CType(Me.nudAchiveSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDeleteMinCall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMaxSqlRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picArchiveServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbScheduler.ResumeLayout(False)
        Me.tbScheduler.PerformLayout()
        Me.gbNewScheduler.ResumeLayout(False)
        Me.gbNewScheduler.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.dgvOfflineServiceSchedluer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsClient.ResumeLayout(False)
        Me.tpCallCenter.ResumeLayout(False)
        Me.tpCallCenter.PerformLayout()
        Me.tcCC.ResumeLayout(False)
        Me.tpCallCenterMsgFormat.ResumeLayout(False)
        CType(Me.dgvCallCenterMsgFormat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCallCenterMsgFilter.ResumeLayout(False)
        CType(Me.dgvCallCenterMsgFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbPhysicalLayerSetting.ResumeLayout(False)
        Me.gbCallCenter.ResumeLayout(False)
        Me.gbCallCenter.PerformLayout()
        CType(Me.ccShift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLog.ResumeLayout(False)
        Me.gbLog.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpIconWindow.ResumeLayout(False)
        Me.tpIconWindow.PerformLayout()
        Me.gbIconWindow.ResumeLayout(False)
        Me.gbIconWindow.PerformLayout()
        Me.gbIconWinShow.ResumeLayout(False)
        Me.gbIconWinShow.PerformLayout()
        CType(Me.LongTimeNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbIconWinSize.ResumeLayout(False)
        Me.gbIconWinSize.PerformLayout()
        CType(Me.HeightNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WidthNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.gbStatus.ResumeLayout(False)
        Me.gbStatus.PerformLayout()
        Me.gbdblClick.ResumeLayout(False)
        Me.gbdblClick.PerformLayout()
        Me.gbTA.ResumeLayout(False)
        Me.gbTA.PerformLayout()
        Me.gbRecordsList.ResumeLayout(False)
        Me.gbRecordsList.PerformLayout()
        Me.gbLanguage.ResumeLayout(False)
        Me.gbLanguage.PerformLayout()
        Me.tcMainSetting.ResumeLayout(False)
        Me.tpEnterprise.ResumeLayout(False)
        Me.tcRecorderServers.ResumeLayout(False)
        Me.tpOfflineRecordServer.ResumeLayout(False)
        CType(Me.dgvOfflineRecordServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpOfflineChannel.ResumeLayout(False)
        CType(Me.dgvOfflineChannel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCartables.ResumeLayout(False)
        Me.tpCartables.PerformLayout()
        Me.gbCardChannel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.opacityTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNotSaveAlarm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
