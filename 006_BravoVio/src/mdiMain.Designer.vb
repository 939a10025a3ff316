Partial Class mdiMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiMain))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ToolBase = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolCity = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolCJobGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolCustLevel = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolPJobTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolInventory = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolCompanyUnit = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolProvince = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolProvinceCity = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolDocType = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolCompanyBuilding = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolProduct = New System.Windows.Forms.ToolStripMenuItem()
        Me.NorvivexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NorvivexFrameWorkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NorvivexPalizClockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSystem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolCompanyPerson = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolEmploy = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolWork = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolBylawView = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolNoteBook = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolDebug = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolPersonnelStrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolInternalTel = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolSendMsg = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolSoundMsg = New System.Windows.Forms.ToolStripMenuItem()
        Me.انبارToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolNorvivexWebSiteUpload = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolPriceListPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStore = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStoreAcount = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStoreProduct = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStoreDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStoreSellFactore = New System.Windows.Forms.ToolStripMenuItem()
        Me.تعریفتوضیحاتفاکتورهاToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.انواعاسنادانبارToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepQuarantine = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolEmploymentRep = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolPersonnelState = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepWork = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepMeeting = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepCompanyPerson = New System.Windows.Forms.ToolStripMenuItem()
        Me.tolRepComponent = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepFinance = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepFinance1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepFinance2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.گزارش3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepFinanceContrast = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepPersonnelStrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.گزارشمکالToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportSerialNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportFactorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportFinancialDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.supportreportVIPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolByLaw = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolCartabl = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolCalendar = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolClockSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolMeeting = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolDBManage = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolError = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolChangePassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SysNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActiveFormToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolSCript = New System.Windows.Forms.ToolStripComboBox()
        Me.toolOpacity = New System.Windows.Forms.ToolStripComboBox()
        Me.toolColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolRepVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnCompanyPerson = New System.Windows.Forms.ToolStripButton()
        Me.btnEmployment = New System.Windows.Forms.ToolStripButton()
        Me.btnUser = New System.Windows.Forms.ToolStripButton()
        Me.btnWork = New System.Windows.Forms.ToolStripButton()
        Me.btnBylawView = New System.Windows.Forms.ToolStripButton()
        Me.btnNoteBook = New System.Windows.Forms.ToolStripButton()
        Me.btnDebug = New System.Windows.Forms.ToolStripButton()
        Me.btnInternalTel = New System.Windows.Forms.ToolStripButton()
        Me.btnPersonnelStrap = New System.Windows.Forms.ToolStripButton()
        Me.btnCartabl = New System.Windows.Forms.ToolStripButton()
        Me.btnChangePassword = New System.Windows.Forms.ToolStripButton()
        Me.btnTorriNia = New System.Windows.Forms.ToolStripButton()
        Me.btnSoundMsg = New System.Windows.Forms.ToolStripButton()
        Me.btnReport = New System.Windows.Forms.ToolStripButton()
        Me.btnProduct = New System.Windows.Forms.ToolStripButton()
        Me.btnEmail = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.btnExit = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.btnA = New System.Windows.Forms.ToolStripButton()
        Me.btnError = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.lblUId = New System.Windows.Forms.Label()
        Me.NorvivexStatisticalCustomersDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBase, Me.ToolSystem, Me.ToolStore, Me.ToolReport, Me.ToolSetting, Me.ToolMenu, Me.ToolHelp})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip.Size = New System.Drawing.Size(1028, 24)
        Me.MenuStrip.TabIndex = 5
        '
        'ToolBase
        '
        Me.ToolBase.BackColor = System.Drawing.Color.Transparent
        Me.ToolBase.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCity, Me.toolCJobGroup, Me.toolCustLevel, Me.toolPJobTitle, Me.toolInventory, Me.toolCompanyUnit, Me.toolProject, Me.toolProvince, Me.toolProvinceCity, Me.toolDocType, Me.toolCompanyBuilding, Me.toolProduct, Me.NorvivexToolStripMenuItem})
        Me.ToolBase.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolBase.ForeColor = System.Drawing.Color.Navy
        Me.ToolBase.ImageTransparentColor = System.Drawing.SystemColors.AppWorkspace
        Me.ToolBase.Name = "ToolBase"
        Me.ToolBase.Size = New System.Drawing.Size(123, 20)
        Me.ToolBase.Text = "معرفی اطلاعات پایه"
        '
        'toolCity
        '
        Me.toolCity.BackColor = System.Drawing.Color.SkyBlue
        Me.toolCity.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.toolCity.ForeColor = System.Drawing.Color.Navy
        Me.toolCity.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.toolCity.Name = "toolCity"
        Me.toolCity.Size = New System.Drawing.Size(270, 22)
        Me.toolCity.Text = "معرفی شهر ها"
        '
        'toolCJobGroup
        '
        Me.toolCJobGroup.BackColor = System.Drawing.Color.SkyBlue
        Me.toolCJobGroup.ForeColor = System.Drawing.Color.Navy
        Me.toolCJobGroup.Name = "toolCJobGroup"
        Me.toolCJobGroup.Size = New System.Drawing.Size(270, 22)
        Me.toolCJobGroup.Text = "معرفی گروه های  شغلی شرکت ها "
        '
        'toolCustLevel
        '
        Me.toolCustLevel.BackColor = System.Drawing.Color.SkyBlue
        Me.toolCustLevel.ForeColor = System.Drawing.Color.Navy
        Me.toolCustLevel.Name = "toolCustLevel"
        Me.toolCustLevel.Size = New System.Drawing.Size(270, 22)
        Me.toolCustLevel.Text = "معرفی سطوح مشتریان"
        '
        'toolPJobTitle
        '
        Me.toolPJobTitle.BackColor = System.Drawing.Color.SkyBlue
        Me.toolPJobTitle.ForeColor = System.Drawing.Color.Navy
        Me.toolPJobTitle.Name = "toolPJobTitle"
        Me.toolPJobTitle.Size = New System.Drawing.Size(270, 22)
        Me.toolPJobTitle.Text = "معرفی سمت ها"
        '
        'toolInventory
        '
        Me.toolInventory.BackColor = System.Drawing.Color.SkyBlue
        Me.toolInventory.ForeColor = System.Drawing.Color.Navy
        Me.toolInventory.Name = "toolInventory"
        Me.toolInventory.Size = New System.Drawing.Size(270, 22)
        Me.toolInventory.Text = "معرفی انبار"
        '
        'toolCompanyUnit
        '
        Me.toolCompanyUnit.BackColor = System.Drawing.Color.SkyBlue
        Me.toolCompanyUnit.ForeColor = System.Drawing.Color.Navy
        Me.toolCompanyUnit.Name = "toolCompanyUnit"
        Me.toolCompanyUnit.Size = New System.Drawing.Size(270, 22)
        Me.toolCompanyUnit.Text = "معرفی واحدهای شرکت"
        '
        'toolProject
        '
        Me.toolProject.BackColor = System.Drawing.Color.SkyBlue
        Me.toolProject.ForeColor = System.Drawing.Color.Navy
        Me.toolProject.Name = "toolProject"
        Me.toolProject.Size = New System.Drawing.Size(270, 22)
        Me.toolProject.Text = "معرفی پروژ ه ها"
        '
        'toolProvince
        '
        Me.toolProvince.BackColor = System.Drawing.Color.SkyBlue
        Me.toolProvince.ForeColor = System.Drawing.Color.Navy
        Me.toolProvince.Name = "toolProvince"
        Me.toolProvince.Size = New System.Drawing.Size(270, 22)
        Me.toolProvince.Text = "معرفی استان ها"
        '
        'toolProvinceCity
        '
        Me.toolProvinceCity.BackColor = System.Drawing.Color.SkyBlue
        Me.toolProvinceCity.ForeColor = System.Drawing.Color.Navy
        Me.toolProvinceCity.Name = "toolProvinceCity"
        Me.toolProvinceCity.Size = New System.Drawing.Size(270, 22)
        Me.toolProvinceCity.Text = "معرفی پیش شماره تلفن شهر ها"
        '
        'toolDocType
        '
        Me.toolDocType.BackColor = System.Drawing.Color.SkyBlue
        Me.toolDocType.ForeColor = System.Drawing.Color.Navy
        Me.toolDocType.Name = "toolDocType"
        Me.toolDocType.Size = New System.Drawing.Size(270, 22)
        Me.toolDocType.Text = "معرفی نوع اسناد"
        '
        'toolCompanyBuilding
        '
        Me.toolCompanyBuilding.BackColor = System.Drawing.Color.SkyBlue
        Me.toolCompanyBuilding.ForeColor = System.Drawing.Color.Navy
        Me.toolCompanyBuilding.Image = CType(resources.GetObject("toolCompanyBuilding.Image"), System.Drawing.Image)
        Me.toolCompanyBuilding.Name = "toolCompanyBuilding"
        Me.toolCompanyBuilding.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.toolCompanyBuilding.Size = New System.Drawing.Size(270, 22)
        Me.toolCompanyBuilding.Text = "معرفی ساختمان های شرکت"
        '
        'toolProduct
        '
        Me.toolProduct.BackColor = System.Drawing.Color.SkyBlue
        Me.toolProduct.ForeColor = System.Drawing.Color.Navy
        Me.toolProduct.Image = CType(resources.GetObject("toolProduct.Image"), System.Drawing.Image)
        Me.toolProduct.Name = "toolProduct"
        Me.toolProduct.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.toolProduct.Size = New System.Drawing.Size(270, 22)
        Me.toolProduct.Text = "معرفی محصولات"
        '
        'NorvivexToolStripMenuItem
        '
        Me.NorvivexToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.NorvivexToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NorvivexFrameWorkToolStripMenuItem, Me.NorvivexPalizClockToolStripMenuItem, Me.UpdateReportToolStripMenuItem, Me.NorvivexStatisticalCustomersDataToolStripMenuItem})
        Me.NorvivexToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.NorvivexToolStripMenuItem.Name = "NorvivexToolStripMenuItem"
        Me.NorvivexToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.NorvivexToolStripMenuItem.Text = "Norvivex"
        '
        'NorvivexFrameWorkToolStripMenuItem
        '
        Me.NorvivexFrameWorkToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.NorvivexFrameWorkToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.NorvivexFrameWorkToolStripMenuItem.Name = "NorvivexFrameWorkToolStripMenuItem"
        Me.NorvivexFrameWorkToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.NorvivexFrameWorkToolStripMenuItem.Text = "NorvivexFrameWork"
        '
        'NorvivexPalizClockToolStripMenuItem
        '
        Me.NorvivexPalizClockToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.NorvivexPalizClockToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.NorvivexPalizClockToolStripMenuItem.Name = "NorvivexPalizClockToolStripMenuItem"
        Me.NorvivexPalizClockToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.NorvivexPalizClockToolStripMenuItem.Text = "NorvivexPalizClock"
        '
        'UpdateReportToolStripMenuItem
        '
        Me.UpdateReportToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.UpdateReportToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.UpdateReportToolStripMenuItem.Name = "UpdateReportToolStripMenuItem"
        Me.UpdateReportToolStripMenuItem.ShowShortcutKeys = False
        Me.UpdateReportToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.UpdateReportToolStripMenuItem.Text = "گزارش آپدیت ها"
        '
        'ToolSystem
        '
        Me.ToolSystem.BackColor = System.Drawing.Color.Transparent
        Me.ToolSystem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolCompanyPerson, Me.toolEmploy, Me.toolUser, Me.toolWork, Me.toolBylawView, Me.toolNoteBook, Me.toolDebug, Me.toolPersonnelStrap, Me.toolInternalTel, Me.toolSendMsg, Me.toolSoundMsg, Me.انبارToolStripMenuItem, Me.toolNorvivexWebSiteUpload, Me.toolPriceListPrint})
        Me.ToolSystem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolSystem.ForeColor = System.Drawing.Color.Navy
        Me.ToolSystem.ImageTransparentColor = System.Drawing.Color.Blue
        Me.ToolSystem.Name = "ToolSystem"
        Me.ToolSystem.Size = New System.Drawing.Size(58, 20)
        Me.ToolSystem.Text = "عملیا ت"
        '
        'toolCompanyPerson
        '
        Me.toolCompanyPerson.BackColor = System.Drawing.Color.SkyBlue
        Me.toolCompanyPerson.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.toolCompanyPerson.ForeColor = System.Drawing.Color.Navy
        Me.toolCompanyPerson.Image = CType(resources.GetObject("toolCompanyPerson.Image"), System.Drawing.Image)
        Me.toolCompanyPerson.Name = "toolCompanyPerson"
        Me.toolCompanyPerson.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.toolCompanyPerson.Size = New System.Drawing.Size(300, 22)
        Me.toolCompanyPerson.Text = " شرکت ها و افراد"
        '
        'toolEmploy
        '
        Me.toolEmploy.BackColor = System.Drawing.Color.SkyBlue
        Me.toolEmploy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.toolEmploy.ForeColor = System.Drawing.Color.Navy
        Me.toolEmploy.Image = CType(resources.GetObject("toolEmploy.Image"), System.Drawing.Image)
        Me.toolEmploy.Name = "toolEmploy"
        Me.toolEmploy.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.toolEmploy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.toolEmploy.Size = New System.Drawing.Size(300, 22)
        Me.toolEmploy.Text = "فرم استخدام"
        '
        'toolUser
        '
        Me.toolUser.BackColor = System.Drawing.Color.SkyBlue
        Me.toolUser.ForeColor = System.Drawing.Color.Navy
        Me.toolUser.Image = CType(resources.GetObject("toolUser.Image"), System.Drawing.Image)
        Me.toolUser.Name = "toolUser"
        Me.toolUser.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.toolUser.Size = New System.Drawing.Size(300, 22)
        Me.toolUser.Text = "پرسنل شرکت"
        '
        'toolWork
        '
        Me.toolWork.BackColor = System.Drawing.Color.SkyBlue
        Me.toolWork.ForeColor = System.Drawing.Color.Navy
        Me.toolWork.Image = CType(resources.GetObject("toolWork.Image"), System.Drawing.Image)
        Me.toolWork.Name = "toolWork"
        Me.toolWork.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.toolWork.Size = New System.Drawing.Size(300, 22)
        Me.toolWork.Text = "کار روزانه"
        '
        'toolBylawView
        '
        Me.toolBylawView.BackColor = System.Drawing.Color.SkyBlue
        Me.toolBylawView.ForeColor = System.Drawing.Color.Navy
        Me.toolBylawView.Image = CType(resources.GetObject("toolBylawView.Image"), System.Drawing.Image)
        Me.toolBylawView.Name = "toolBylawView"
        Me.toolBylawView.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys)
        Me.toolBylawView.Size = New System.Drawing.Size(300, 22)
        Me.toolBylawView.Text = "مشاهده آیین نامه"
        '
        'toolNoteBook
        '
        Me.toolNoteBook.BackColor = System.Drawing.Color.SkyBlue
        Me.toolNoteBook.ForeColor = System.Drawing.Color.Navy
        Me.toolNoteBook.Image = My.Resources.Resources.BEEDIT_1
        Me.toolNoteBook.Name = "toolNoteBook"
        Me.toolNoteBook.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D6), System.Windows.Forms.Keys)
        Me.toolNoteBook.Size = New System.Drawing.Size(300, 22)
        Me.toolNoteBook.Text = "دفتر یادداشت"
        '
        'toolDebug
        '
        Me.toolDebug.BackColor = System.Drawing.Color.SkyBlue
        Me.toolDebug.ForeColor = System.Drawing.Color.Navy
        Me.toolDebug.Image = CType(resources.GetObject("toolDebug.Image"), System.Drawing.Image)
        Me.toolDebug.Name = "toolDebug"
        Me.toolDebug.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D7), System.Windows.Forms.Keys)
        Me.toolDebug.Size = New System.Drawing.Size(300, 22)
        Me.toolDebug.Text = "فرم پشتیبانی"
        '
        'toolPersonnelStrap
        '
        Me.toolPersonnelStrap.BackColor = System.Drawing.Color.SkyBlue
        Me.toolPersonnelStrap.ForeColor = System.Drawing.Color.Navy
        Me.toolPersonnelStrap.Image = CType(resources.GetObject("toolPersonnelStrap.Image"), System.Drawing.Image)
        Me.toolPersonnelStrap.Name = "toolPersonnelStrap"
        Me.toolPersonnelStrap.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D8), System.Windows.Forms.Keys)
        Me.toolPersonnelStrap.Size = New System.Drawing.Size(300, 22)
        Me.toolPersonnelStrap.Text = "ساعت حضور و غیاب و فیش حقوقی"
        '
        'toolInternalTel
        '
        Me.toolInternalTel.BackColor = System.Drawing.Color.SkyBlue
        Me.toolInternalTel.ForeColor = System.Drawing.Color.Navy
        Me.toolInternalTel.Image = CType(resources.GetObject("toolInternalTel.Image"), System.Drawing.Image)
        Me.toolInternalTel.Name = "toolInternalTel"
        Me.toolInternalTel.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D9), System.Windows.Forms.Keys)
        Me.toolInternalTel.Size = New System.Drawing.Size(300, 22)
        Me.toolInternalTel.Text = "داخلی پرسنل"
        '
        'toolSendMsg
        '
        Me.toolSendMsg.BackColor = System.Drawing.Color.SkyBlue
        Me.toolSendMsg.ForeColor = System.Drawing.Color.Navy
        Me.toolSendMsg.Image = CType(resources.GetObject("toolSendMsg.Image"), System.Drawing.Image)
        Me.toolSendMsg.Name = "toolSendMsg"
        Me.toolSendMsg.Size = New System.Drawing.Size(300, 22)
        Me.toolSendMsg.Text = "ارسال پیام کتبی"
        Me.toolSendMsg.Visible = False
        '
        'toolSoundMsg
        '
        Me.toolSoundMsg.BackColor = System.Drawing.Color.SkyBlue
        Me.toolSoundMsg.ForeColor = System.Drawing.Color.Navy
        Me.toolSoundMsg.Image = CType(resources.GetObject("toolSoundMsg.Image"), System.Drawing.Image)
        Me.toolSoundMsg.Name = "toolSoundMsg"
        Me.toolSoundMsg.Size = New System.Drawing.Size(300, 22)
        Me.toolSoundMsg.Text = "ارسال پیام صوتی"
        Me.toolSoundMsg.Visible = False
        '
        'انبارToolStripMenuItem
        '
        Me.انبارToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.انبارToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.انبارToolStripMenuItem.Image = CType(resources.GetObject("انبارToolStripMenuItem.Image"), System.Drawing.Image)
        Me.انبارToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Blue
        Me.انبارToolStripMenuItem.Name = "انبارToolStripMenuItem"
        Me.انبارToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.انبارToolStripMenuItem.Text = "انبار"
        Me.انبارToolStripMenuItem.Visible = False
        '
        'toolNorvivexWebSiteUpload
        '
        Me.toolNorvivexWebSiteUpload.BackColor = System.Drawing.Color.SkyBlue
        Me.toolNorvivexWebSiteUpload.ForeColor = System.Drawing.Color.Navy
        Me.toolNorvivexWebSiteUpload.Image = My.Resources.Resources.BEHELL_1
        Me.toolNorvivexWebSiteUpload.Name = "toolNorvivexWebSiteUpload"
        Me.toolNorvivexWebSiteUpload.Size = New System.Drawing.Size(300, 22)
        Me.toolNorvivexWebSiteUpload.Text = "بروز رسانی سایت"
        '
        'toolPriceListPrint
        '
        Me.toolPriceListPrint.BackColor = System.Drawing.Color.SkyBlue
        Me.toolPriceListPrint.ForeColor = System.Drawing.Color.Navy
        Me.toolPriceListPrint.Image = CType(resources.GetObject("toolPriceListPrint.Image"), System.Drawing.Image)
        Me.toolPriceListPrint.Name = "toolPriceListPrint"
        Me.toolPriceListPrint.Size = New System.Drawing.Size(300, 22)
        Me.toolPriceListPrint.Text = "چاپ ليست قيمت"
        '
        'ToolStore
        '
        Me.ToolStore.BackColor = System.Drawing.Color.Transparent
        Me.ToolStore.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStoreAcount, Me.toolStoreProduct, Me.toolStoreDoc, Me.toolStoreSellFactore, Me.تعریفتوضیحاتفاکتورهاToolStripMenuItem, Me.انواعاسنادانبارToolStripMenuItem})
        Me.ToolStore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStore.ForeColor = System.Drawing.Color.Navy
        Me.ToolStore.Name = "ToolStore"
        Me.ToolStore.Size = New System.Drawing.Size(40, 20)
        Me.ToolStore.Text = "انبار"
        '
        'toolStoreAcount
        '
        Me.toolStoreAcount.BackColor = System.Drawing.Color.SkyBlue
        Me.toolStoreAcount.ForeColor = System.Drawing.Color.Navy
        Me.toolStoreAcount.Name = "toolStoreAcount"
        Me.toolStoreAcount.Size = New System.Drawing.Size(202, 22)
        Me.toolStoreAcount.Text = "وضعیت حساب ها"
        '
        'toolStoreProduct
        '
        Me.toolStoreProduct.BackColor = System.Drawing.Color.SkyBlue
        Me.toolStoreProduct.ForeColor = System.Drawing.Color.Navy
        Me.toolStoreProduct.Name = "toolStoreProduct"
        Me.toolStoreProduct.Size = New System.Drawing.Size(202, 22)
        Me.toolStoreProduct.Text = "وضعیت محصولات"
        '
        'toolStoreDoc
        '
        Me.toolStoreDoc.BackColor = System.Drawing.Color.SkyBlue
        Me.toolStoreDoc.ForeColor = System.Drawing.Color.Navy
        Me.toolStoreDoc.Name = "toolStoreDoc"
        Me.toolStoreDoc.Size = New System.Drawing.Size(202, 22)
        Me.toolStoreDoc.Text = "سند انبار"
        '
        'toolStoreSellFactore
        '
        Me.toolStoreSellFactore.BackColor = System.Drawing.Color.SkyBlue
        Me.toolStoreSellFactore.ForeColor = System.Drawing.Color.Navy
        Me.toolStoreSellFactore.Name = "toolStoreSellFactore"
        Me.toolStoreSellFactore.Size = New System.Drawing.Size(202, 22)
        Me.toolStoreSellFactore.Text = "فاکتور"
        '
        'تعریفتوضیحاتفاکتورهاToolStripMenuItem
        '
        Me.تعریفتوضیحاتفاکتورهاToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.تعریفتوضیحاتفاکتورهاToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.تعریفتوضیحاتفاکتورهاToolStripMenuItem.Name = "تعریفتوضیحاتفاکتورهاToolStripMenuItem"
        Me.تعریفتوضیحاتفاکتورهاToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.تعریفتوضیحاتفاکتورهاToolStripMenuItem.Text = "تعریف توضیحات فاکتورها"
        '
        'انواعاسنادانبارToolStripMenuItem
        '
        Me.انواعاسنادانبارToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.انواعاسنادانبارToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.انواعاسنادانبارToolStripMenuItem.Name = "انواعاسنادانبارToolStripMenuItem"
        Me.انواعاسنادانبارToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.انواعاسنادانبارToolStripMenuItem.Text = "انواع اسناد انبار"
        '
        'ToolReport
        '
        Me.ToolReport.BackColor = System.Drawing.Color.Transparent
        Me.ToolReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolRepQuarantine, Me.toolEmploymentRep, Me.toolPersonnelState, Me.toolRepWork, Me.toolRepMeeting, Me.toolRepCompanyPerson, Me.tolRepComponent, Me.toolRepFinance, Me.toolRepFinanceContrast, Me.toolRepPersonnelStrap, Me.گزارشمکالToolStripMenuItem, Me.ReportSerialNumberToolStripMenuItem, Me.ReportFactorsToolStripMenuItem, Me.ReportFinancialDocumentToolStripMenuItem, Me.supportreportVIPToolStripMenuItem})
        Me.ToolReport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolReport.ForeColor = System.Drawing.Color.Navy
        Me.ToolReport.ImageTransparentColor = System.Drawing.Color.Blue
        Me.ToolReport.Name = "ToolReport"
        Me.ToolReport.Size = New System.Drawing.Size(66, 20)
        Me.ToolReport.Text = "گزارشات"
        '
        'toolRepQuarantine
        '
        Me.toolRepQuarantine.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepQuarantine.ForeColor = System.Drawing.Color.Navy
        Me.toolRepQuarantine.Image = CType(resources.GetObject("toolRepQuarantine.Image"), System.Drawing.Image)
        Me.toolRepQuarantine.Name = "toolRepQuarantine"
        Me.toolRepQuarantine.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.toolRepQuarantine.Size = New System.Drawing.Size(320, 22)
        Me.toolRepQuarantine.Text = "گزارش مالکیت مشتری ها"
        '
        'toolEmploymentRep
        '
        Me.toolEmploymentRep.BackColor = System.Drawing.Color.SkyBlue
        Me.toolEmploymentRep.ForeColor = System.Drawing.Color.Navy
        Me.toolEmploymentRep.Image = CType(resources.GetObject("toolEmploymentRep.Image"), System.Drawing.Image)
        Me.toolEmploymentRep.Name = "toolEmploymentRep"
        Me.toolEmploymentRep.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.toolEmploymentRep.Size = New System.Drawing.Size(320, 22)
        Me.toolEmploymentRep.Text = "گزارش فرم های استخدام"
        '
        'toolPersonnelState
        '
        Me.toolPersonnelState.BackColor = System.Drawing.Color.SkyBlue
        Me.toolPersonnelState.ForeColor = System.Drawing.Color.Navy
        Me.toolPersonnelState.Image = CType(resources.GetObject("toolPersonnelState.Image"), System.Drawing.Image)
        Me.toolPersonnelState.Name = "toolPersonnelState"
        Me.toolPersonnelState.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.toolPersonnelState.Size = New System.Drawing.Size(320, 22)
        Me.toolPersonnelState.Text = "گزارش وضعیت پرسنل"
        '
        'toolRepWork
        '
        Me.toolRepWork.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepWork.ForeColor = System.Drawing.Color.Navy
        Me.toolRepWork.Image = CType(resources.GetObject("toolRepWork.Image"), System.Drawing.Image)
        Me.toolRepWork.Name = "toolRepWork"
        Me.toolRepWork.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.toolRepWork.Size = New System.Drawing.Size(320, 22)
        Me.toolRepWork.Text = "گزارش کار روزانه"
        Me.toolRepWork.Visible = False
        '
        'toolRepMeeting
        '
        Me.toolRepMeeting.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepMeeting.ForeColor = System.Drawing.Color.Navy
        Me.toolRepMeeting.Image = CType(resources.GetObject("toolRepMeeting.Image"), System.Drawing.Image)
        Me.toolRepMeeting.Name = "toolRepMeeting"
        Me.toolRepMeeting.Size = New System.Drawing.Size(320, 22)
        Me.toolRepMeeting.Text = "گزارش جلسات"
        '
        'toolRepCompanyPerson
        '
        Me.toolRepCompanyPerson.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepCompanyPerson.ForeColor = System.Drawing.Color.Navy
        Me.toolRepCompanyPerson.Image = CType(resources.GetObject("toolRepCompanyPerson.Image"), System.Drawing.Image)
        Me.toolRepCompanyPerson.Name = "toolRepCompanyPerson"
        Me.toolRepCompanyPerson.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys)
        Me.toolRepCompanyPerson.Size = New System.Drawing.Size(320, 22)
        Me.toolRepCompanyPerson.Text = "شرکت های مالکیت مشتری بدون تعامل"
        '
        'tolRepComponent
        '
        Me.tolRepComponent.BackColor = System.Drawing.Color.SkyBlue
        Me.tolRepComponent.Enabled = False
        Me.tolRepComponent.ForeColor = System.Drawing.Color.Navy
        Me.tolRepComponent.Image = CType(resources.GetObject("tolRepComponent.Image"), System.Drawing.Image)
        Me.tolRepComponent.Name = "tolRepComponent"
        Me.tolRepComponent.Size = New System.Drawing.Size(320, 22)
        Me.tolRepComponent.Text = "گزارش محصولات"
        Me.tolRepComponent.Visible = False
        '
        'toolRepFinance
        '
        Me.toolRepFinance.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepFinance.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolRepFinance1, Me.toolRepFinance2, Me.گزارش3ToolStripMenuItem})
        Me.toolRepFinance.ForeColor = System.Drawing.Color.Navy
        Me.toolRepFinance.Name = "toolRepFinance"
        Me.toolRepFinance.Size = New System.Drawing.Size(320, 22)
        Me.toolRepFinance.Text = "گزارش فاکتورها و اسناد مالی"
        '
        'toolRepFinance1
        '
        Me.toolRepFinance1.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepFinance1.ForeColor = System.Drawing.Color.Navy
        Me.toolRepFinance1.Name = "toolRepFinance1"
        Me.toolRepFinance1.Size = New System.Drawing.Size(123, 22)
        Me.toolRepFinance1.Text = "گزارش  1"
        '
        'toolRepFinance2
        '
        Me.toolRepFinance2.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepFinance2.ForeColor = System.Drawing.Color.Navy
        Me.toolRepFinance2.Name = "toolRepFinance2"
        Me.toolRepFinance2.Size = New System.Drawing.Size(123, 22)
        Me.toolRepFinance2.Text = "گزارش 2"
        '
        'گزارش3ToolStripMenuItem
        '
        Me.گزارش3ToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.گزارش3ToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.گزارش3ToolStripMenuItem.Name = "گزارش3ToolStripMenuItem"
        Me.گزارش3ToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.گزارش3ToolStripMenuItem.Text = "گزارش 3"
        Me.گزارش3ToolStripMenuItem.Visible = False
        '
        'toolRepFinanceContrast
        '
        Me.toolRepFinanceContrast.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepFinanceContrast.ForeColor = System.Drawing.Color.Navy
        Me.toolRepFinanceContrast.Name = "toolRepFinanceContrast"
        Me.toolRepFinanceContrast.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D8), System.Windows.Forms.Keys)
        Me.toolRepFinanceContrast.Size = New System.Drawing.Size(320, 22)
        Me.toolRepFinanceContrast.Text = "گزارش مغایرت اسناد مالی"
        '
        'toolRepPersonnelStrap
        '
        Me.toolRepPersonnelStrap.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepPersonnelStrap.ForeColor = System.Drawing.Color.Navy
        Me.toolRepPersonnelStrap.Image = CType(resources.GetObject("toolRepPersonnelStrap.Image"), System.Drawing.Image)
        Me.toolRepPersonnelStrap.Name = "toolRepPersonnelStrap"
        Me.toolRepPersonnelStrap.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D9), System.Windows.Forms.Keys)
        Me.toolRepPersonnelStrap.Size = New System.Drawing.Size(320, 22)
        Me.toolRepPersonnelStrap.Text = "گزارش فیش حقوقی پرسنل"
        '
        'گزارشمکالToolStripMenuItem
        '
        Me.گزارشمکالToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.گزارشمکالToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.گزارشمکالToolStripMenuItem.Name = "گزارشمکالToolStripMenuItem"
        Me.گزارشمکالToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.گزارشمکالToolStripMenuItem.Text = "گزارش مکالمات"
        Me.گزارشمکالToolStripMenuItem.Visible = False
        '
        'ReportSerialNumberToolStripMenuItem
        '
        Me.ReportSerialNumberToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.ReportSerialNumberToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.ReportSerialNumberToolStripMenuItem.Name = "ReportSerialNumberToolStripMenuItem"
        Me.ReportSerialNumberToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.ReportSerialNumberToolStripMenuItem.Text = "گزارش شماره سریال محصولات"
        '
        'ReportFactorsToolStripMenuItem
        '
        Me.ReportFactorsToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.ReportFactorsToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.ReportFactorsToolStripMenuItem.Name = "ReportFactorsToolStripMenuItem"
        Me.ReportFactorsToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.ReportFactorsToolStripMenuItem.Text = "گزارش فاکتورها"
        '
        'ReportFinancialDocumentToolStripMenuItem
        '
        Me.ReportFinancialDocumentToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.ReportFinancialDocumentToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.ReportFinancialDocumentToolStripMenuItem.Name = "ReportFinancialDocumentToolStripMenuItem"
        Me.ReportFinancialDocumentToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.ReportFinancialDocumentToolStripMenuItem.Text = "گزارش اسناد مالی"
        '
        'supportreportVIPToolStripMenuItem
        '
        Me.supportreportVIPToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.supportreportVIPToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.supportreportVIPToolStripMenuItem.Name = "supportreportVIPToolStripMenuItem"
        Me.supportreportVIPToolStripMenuItem.Size = New System.Drawing.Size(320, 22)
        Me.supportreportVIPToolStripMenuItem.Text = "پشتیبانی VIP"
        '
        'ToolSetting
        '
        Me.ToolSetting.BackColor = System.Drawing.Color.Transparent
        Me.ToolSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolByLaw, Me.toolCartabl, Me.toolCalendar, Me.toolOptions, Me.toolClockSetting, Me.toolMeeting, Me.toolDBManage, Me.toolError, Me.toolChangePassword})
        Me.ToolSetting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolSetting.ForeColor = System.Drawing.Color.Navy
        Me.ToolSetting.ImageTransparentColor = System.Drawing.Color.Blue
        Me.ToolSetting.Name = "ToolSetting"
        Me.ToolSetting.Size = New System.Drawing.Size(64, 20)
        Me.ToolSetting.Text = "تنظیمات "
        '
        'toolByLaw
        '
        Me.toolByLaw.BackColor = System.Drawing.Color.SkyBlue
        Me.toolByLaw.ForeColor = System.Drawing.Color.Navy
        Me.toolByLaw.Image = CType(resources.GetObject("toolByLaw.Image"), System.Drawing.Image)
        Me.toolByLaw.Name = "toolByLaw"
        Me.toolByLaw.Size = New System.Drawing.Size(223, 22)
        Me.toolByLaw.Text = "آیین نامه"
        '
        'toolCartabl
        '
        Me.toolCartabl.BackColor = System.Drawing.Color.SkyBlue
        Me.toolCartabl.ForeColor = System.Drawing.Color.Navy
        Me.toolCartabl.Image = My.Resources.Resources.DIAGRAM3
        Me.toolCartabl.Name = "toolCartabl"
        Me.toolCartabl.Size = New System.Drawing.Size(223, 22)
        Me.toolCartabl.Text = "کارتابل"
        '
        'toolCalendar
        '
        Me.toolCalendar.BackColor = System.Drawing.Color.SkyBlue
        Me.toolCalendar.ForeColor = System.Drawing.Color.Navy
        Me.toolCalendar.Image = CType(resources.GetObject("toolCalendar.Image"), System.Drawing.Image)
        Me.toolCalendar.Name = "toolCalendar"
        Me.toolCalendar.Size = New System.Drawing.Size(223, 22)
        Me.toolCalendar.Text = "مناسبت های سال"
        '
        'toolOptions
        '
        Me.toolOptions.BackColor = System.Drawing.Color.SkyBlue
        Me.toolOptions.ForeColor = System.Drawing.Color.Navy
        Me.toolOptions.Image = CType(resources.GetObject("toolOptions.Image"), System.Drawing.Image)
        Me.toolOptions.Name = "toolOptions"
        Me.toolOptions.Size = New System.Drawing.Size(223, 22)
        Me.toolOptions.Text = "تنظیمات سیستم"
        '
        'toolClockSetting
        '
        Me.toolClockSetting.BackColor = System.Drawing.Color.SkyBlue
        Me.toolClockSetting.ForeColor = System.Drawing.Color.Navy
        Me.toolClockSetting.Image = My.Resources.Resources.CLOCK06
        Me.toolClockSetting.Name = "toolClockSetting"
        Me.toolClockSetting.Size = New System.Drawing.Size(223, 22)
        Me.toolClockSetting.Text = "تنظیمات ساعت حضور و غیاب"
        '
        'toolMeeting
        '
        Me.toolMeeting.BackColor = System.Drawing.Color.SkyBlue
        Me.toolMeeting.ForeColor = System.Drawing.Color.Navy
        Me.toolMeeting.Image = CType(resources.GetObject("toolMeeting.Image"), System.Drawing.Image)
        Me.toolMeeting.Name = "toolMeeting"
        Me.toolMeeting.Size = New System.Drawing.Size(223, 22)
        Me.toolMeeting.Text = "تعیین مدت زمان جلسه"
        '
        'toolDBManage
        '
        Me.toolDBManage.BackColor = System.Drawing.Color.SkyBlue
        Me.toolDBManage.ForeColor = System.Drawing.Color.Navy
        Me.toolDBManage.Image = CType(resources.GetObject("toolDBManage.Image"), System.Drawing.Image)
        Me.toolDBManage.Name = "toolDBManage"
        Me.toolDBManage.Size = New System.Drawing.Size(223, 22)
        Me.toolDBManage.Text = "مدیریت پایگاه اطلاعات"
        '
        'toolError
        '
        Me.toolError.BackColor = System.Drawing.Color.SkyBlue
        Me.toolError.ForeColor = System.Drawing.Color.Navy
        Me.toolError.Image = CType(resources.GetObject("toolError.Image"), System.Drawing.Image)
        Me.toolError.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.toolError.Name = "toolError"
        Me.toolError.Size = New System.Drawing.Size(223, 22)
        Me.toolError.Text = "مشاهده باگ پروژه ها"
        '
        'toolChangePassword
        '
        Me.toolChangePassword.BackColor = System.Drawing.Color.SkyBlue
        Me.toolChangePassword.ForeColor = System.Drawing.Color.Navy
        Me.toolChangePassword.Image = CType(resources.GetObject("toolChangePassword.Image"), System.Drawing.Image)
        Me.toolChangePassword.Name = "toolChangePassword"
        Me.toolChangePassword.Size = New System.Drawing.Size(223, 22)
        Me.toolChangePassword.Text = "تغییر رمز"
        Me.toolChangePassword.Visible = False
        '
        'ToolMenu
        '
        Me.ToolMenu.BackColor = System.Drawing.Color.Transparent
        Me.ToolMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem, Me.SysNameToolStripMenuItem, Me.UserNameToolStripMenuItem, Me.ActiveFormToolStripMenuItem, Me.DateToolStripMenuItem, Me.TimeToolStripMenuItem, Me.toolSCript, Me.toolOpacity, Me.toolColor})
        Me.ToolMenu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolMenu.ForeColor = System.Drawing.Color.Navy
        Me.ToolMenu.Name = "ToolMenu"
        Me.ToolMenu.Size = New System.Drawing.Size(64, 20)
        Me.ToolMenu.Text = "مشاهده"
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ToolBarToolStripMenuItem.Text = "منوی بالا"
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.StatusBarToolStripMenuItem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.StatusBarToolStripMenuItem.Text = "منوی پایین"
        '
        'SysNameToolStripMenuItem
        '
        Me.SysNameToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.SysNameToolStripMenuItem.Checked = True
        Me.SysNameToolStripMenuItem.CheckOnClick = True
        Me.SysNameToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SysNameToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.SysNameToolStripMenuItem.Name = "SysNameToolStripMenuItem"
        Me.SysNameToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SysNameToolStripMenuItem.Text = "نام سیستم"
        '
        'UserNameToolStripMenuItem
        '
        Me.UserNameToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.UserNameToolStripMenuItem.Checked = True
        Me.UserNameToolStripMenuItem.CheckOnClick = True
        Me.UserNameToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UserNameToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.UserNameToolStripMenuItem.Name = "UserNameToolStripMenuItem"
        Me.UserNameToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.UserNameToolStripMenuItem.Text = "نام کاربر "
        '
        'ActiveFormToolStripMenuItem
        '
        Me.ActiveFormToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.ActiveFormToolStripMenuItem.Checked = True
        Me.ActiveFormToolStripMenuItem.CheckOnClick = True
        Me.ActiveFormToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ActiveFormToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.ActiveFormToolStripMenuItem.Name = "ActiveFormToolStripMenuItem"
        Me.ActiveFormToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ActiveFormToolStripMenuItem.Text = "فرم فعال "
        '
        'DateToolStripMenuItem
        '
        Me.DateToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.DateToolStripMenuItem.Checked = True
        Me.DateToolStripMenuItem.CheckOnClick = True
        Me.DateToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DateToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.DateToolStripMenuItem.Name = "DateToolStripMenuItem"
        Me.DateToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DateToolStripMenuItem.Text = "تاریخ "
        '
        'TimeToolStripMenuItem
        '
        Me.TimeToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.TimeToolStripMenuItem.Checked = True
        Me.TimeToolStripMenuItem.CheckOnClick = True
        Me.TimeToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TimeToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.TimeToolStripMenuItem.Name = "TimeToolStripMenuItem"
        Me.TimeToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TimeToolStripMenuItem.Text = "زمان"
        '
        'toolSCript
        '
        Me.toolSCript.BackColor = System.Drawing.SystemColors.Control
        Me.toolSCript.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.toolSCript.ForeColor = System.Drawing.Color.Navy
        Me.toolSCript.Items.AddRange(New Object() {" منو در بالا", "منو در پایین", "منو در سمت چپ", "منو در سمت راست"})
        Me.toolSCript.Name = "toolSCript"
        Me.toolSCript.Size = New System.Drawing.Size(120, 21)
        Me.toolSCript.Text = "نمایش منو"
        '
        'toolOpacity
        '
        Me.toolOpacity.BackColor = System.Drawing.SystemColors.Control
        Me.toolOpacity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.toolOpacity.ForeColor = System.Drawing.Color.Navy
        Me.toolOpacity.Items.AddRange(New Object() {"100", "90", "80 ", "70", "60 ", "50", "40", "30", "20", "10"})
        Me.toolOpacity.Name = "toolOpacity"
        Me.toolOpacity.Size = New System.Drawing.Size(120, 21)
        Me.toolOpacity.Text = "شفافیت "
        '
        'toolColor
        '
        Me.toolColor.BackColor = System.Drawing.Color.SkyBlue
        Me.toolColor.ForeColor = System.Drawing.Color.Navy
        Me.toolColor.Name = "toolColor"
        Me.toolColor.Size = New System.Drawing.Size(180, 22)
        Me.toolColor.Text = "رنگ زمینه"
        Me.toolColor.Visible = False
        '
        'ToolHelp
        '
        Me.ToolHelp.BackColor = System.Drawing.Color.Transparent
        Me.ToolHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolRepVersion, Me.toolAbout})
        Me.ToolHelp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolHelp.ForeColor = System.Drawing.Color.Navy
        Me.ToolHelp.Name = "ToolHelp"
        Me.ToolHelp.Size = New System.Drawing.Size(52, 20)
        Me.ToolHelp.Text = "راهنما"
        '
        'toolRepVersion
        '
        Me.toolRepVersion.BackColor = System.Drawing.Color.SkyBlue
        Me.toolRepVersion.ForeColor = System.Drawing.Color.Navy
        Me.toolRepVersion.Image = CType(resources.GetObject("toolRepVersion.Image"), System.Drawing.Image)
        Me.toolRepVersion.Name = "toolRepVersion"
        Me.toolRepVersion.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.toolRepVersion.Size = New System.Drawing.Size(244, 22)
        Me.toolRepVersion.Text = "نسخه های نصب شده برنامه"
        '
        'toolAbout
        '
        Me.toolAbout.BackColor = System.Drawing.Color.SkyBlue
        Me.toolAbout.ForeColor = System.Drawing.Color.Navy
        Me.toolAbout.Image = CType(resources.GetObject("toolAbout.Image"), System.Drawing.Image)
        Me.toolAbout.Name = "toolAbout"
        Me.toolAbout.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.toolAbout.Size = New System.Drawing.Size(244, 22)
        Me.toolAbout.Text = "درباره"
        '
        'ToolStrip
        '
        Me.ToolStrip.BackColor = System.Drawing.Color.DodgerBlue
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCompanyPerson, Me.btnEmployment, Me.btnUser, Me.btnWork, Me.btnBylawView, Me.btnNoteBook, Me.btnDebug, Me.btnInternalTel, Me.btnPersonnelStrap, Me.btnCartabl, Me.btnChangePassword, Me.btnTorriNia, Me.btnSoundMsg, Me.btnReport, Me.btnProduct, Me.btnEmail, Me.HelpToolStripButton, Me.btnExit, Me.PrintToolStripButton, Me.btnA, Me.btnError})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(1028, 70)
        Me.ToolStrip.TabIndex = 6
        '
        'btnCompanyPerson
        '
        Me.btnCompanyPerson.AutoSize = False
        Me.btnCompanyPerson.ForeColor = System.Drawing.Color.Navy
        Me.btnCompanyPerson.Image = CType(resources.GetObject("btnCompanyPerson.Image"), System.Drawing.Image)
        Me.btnCompanyPerson.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCompanyPerson.ImageTransparentColor = System.Drawing.Color.Indigo
        Me.btnCompanyPerson.Name = "btnCompanyPerson"
        Me.btnCompanyPerson.RightToLeftAutoMirrorImage = True
        Me.btnCompanyPerson.Size = New System.Drawing.Size(80, 67)
        Me.btnCompanyPerson.Text = "شرکت ها و افراد"
        Me.btnCompanyPerson.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCompanyPerson.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnEmployment
        '
        Me.btnEmployment.ForeColor = System.Drawing.Color.Navy
        Me.btnEmployment.Image = CType(resources.GetObject("btnEmployment.Image"), System.Drawing.Image)
        Me.btnEmployment.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEmployment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEmployment.Name = "btnEmployment"
        Me.btnEmployment.Size = New System.Drawing.Size(71, 67)
        Me.btnEmployment.Text = "فرم استخدام"
        Me.btnEmployment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnUser
        '
        Me.btnUser.AutoSize = False
        Me.btnUser.ForeColor = System.Drawing.Color.Navy
        Me.btnUser.Image = CType(resources.GetObject("btnUser.Image"), System.Drawing.Image)
        Me.btnUser.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUser.Name = "btnUser"
        Me.btnUser.Size = New System.Drawing.Size(76, 67)
        Me.btnUser.Text = "پرسنل شرکت"
        Me.btnUser.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnWork
        '
        Me.btnWork.ForeColor = System.Drawing.Color.Navy
        Me.btnWork.Image = CType(resources.GetObject("btnWork.Image"), System.Drawing.Image)
        Me.btnWork.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnWork.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWork.Name = "btnWork"
        Me.btnWork.Size = New System.Drawing.Size(60, 67)
        Me.btnWork.Text = "کار روزانه"
        Me.btnWork.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnBylawView
        '
        Me.btnBylawView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnBylawView.ForeColor = System.Drawing.Color.Navy
        Me.btnBylawView.Image = CType(resources.GetObject("btnBylawView.Image"), System.Drawing.Image)
        Me.btnBylawView.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnBylawView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBylawView.Name = "btnBylawView"
        Me.btnBylawView.Size = New System.Drawing.Size(117, 67)
        Me.btnBylawView.Text = "یادداشت های عمومی"
        Me.btnBylawView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnBylawView.ToolTipText = "یادداشت های عمومی"
        '
        'btnNoteBook
        '
        Me.btnNoteBook.ForeColor = System.Drawing.Color.Navy
        Me.btnNoteBook.Image = CType(resources.GetObject("btnNoteBook.Image"), System.Drawing.Image)
        Me.btnNoteBook.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnNoteBook.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNoteBook.Name = "btnNoteBook"
        Me.btnNoteBook.Size = New System.Drawing.Size(78, 67)
        Me.btnNoteBook.Text = "دفتر یادداشت"
        Me.btnNoteBook.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnDebug
        '
        Me.btnDebug.ForeColor = System.Drawing.Color.Navy
        Me.btnDebug.Image = CType(resources.GetObject("btnDebug.Image"), System.Drawing.Image)
        Me.btnDebug.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDebug.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDebug.Name = "btnDebug"
        Me.btnDebug.Size = New System.Drawing.Size(74, 67)
        Me.btnDebug.Text = "فرم پشتیبانی"
        Me.btnDebug.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDebug.Visible = False
        '
        'btnInternalTel
        '
        Me.btnInternalTel.ForeColor = System.Drawing.Color.Navy
        Me.btnInternalTel.Image = CType(resources.GetObject("btnInternalTel.Image"), System.Drawing.Image)
        Me.btnInternalTel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnInternalTel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnInternalTel.Name = "btnInternalTel"
        Me.btnInternalTel.Size = New System.Drawing.Size(74, 67)
        Me.btnInternalTel.Text = "داخلی پرسنل"
        Me.btnInternalTel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnInternalTel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnPersonnelStrap
        '
        Me.btnPersonnelStrap.ForeColor = System.Drawing.Color.Navy
        Me.btnPersonnelStrap.Image = CType(resources.GetObject("btnPersonnelStrap.Image"), System.Drawing.Image)
        Me.btnPersonnelStrap.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPersonnelStrap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPersonnelStrap.Name = "btnPersonnelStrap"
        Me.btnPersonnelStrap.Size = New System.Drawing.Size(73, 67)
        Me.btnPersonnelStrap.Text = "فیش حقوقی"
        Me.btnPersonnelStrap.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnCartabl
        '
        Me.btnCartabl.AutoSize = False
        Me.btnCartabl.BackColor = System.Drawing.Color.Transparent
        Me.btnCartabl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnCartabl.ForeColor = System.Drawing.Color.Navy
        Me.btnCartabl.Image = My.Resources.Resources.DIAGRAM3
        Me.btnCartabl.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCartabl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCartabl.Name = "btnCartabl"
        Me.btnCartabl.Size = New System.Drawing.Size(72, 67)
        Me.btnCartabl.Text = "کارتابل اداری"
        Me.btnCartabl.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCartabl.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.btnCartabl.ToolTipText = "کارتابل"
        '
        'btnChangePassword
        '
        Me.btnChangePassword.ForeColor = System.Drawing.Color.Navy
        Me.btnChangePassword.Image = CType(resources.GetObject("btnChangePassword.Image"), System.Drawing.Image)
        Me.btnChangePassword.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnChangePassword.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnChangePassword.Name = "btnChangePassword"
        Me.btnChangePassword.Size = New System.Drawing.Size(62, 67)
        Me.btnChangePassword.Text = "تغییر رمز "
        Me.btnChangePassword.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnChangePassword.Visible = False
        '
        'btnTorriNia
        '
        Me.btnTorriNia.ForeColor = System.Drawing.Color.Navy
        Me.btnTorriNia.Image = My.Resources.Resources.forklifter
        Me.btnTorriNia.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTorriNia.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnTorriNia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTorriNia.Name = "btnTorriNia"
        Me.btnTorriNia.Size = New System.Drawing.Size(61, 67)
        Me.btnTorriNia.Text = "برنامه انبار"
        Me.btnTorriNia.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnTorriNia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnSoundMsg
        '
        Me.btnSoundMsg.BackColor = System.Drawing.Color.Transparent
        Me.btnSoundMsg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSoundMsg.ForeColor = System.Drawing.Color.Navy
        Me.btnSoundMsg.Image = CType(resources.GetObject("btnSoundMsg.Image"), System.Drawing.Image)
        Me.btnSoundMsg.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSoundMsg.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSoundMsg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSoundMsg.Name = "btnSoundMsg"
        Me.btnSoundMsg.Size = New System.Drawing.Size(77, 67)
        Me.btnSoundMsg.Text = "ماشین حساب"
        Me.btnSoundMsg.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSoundMsg.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnReport
        '
        Me.btnReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReport.ForeColor = System.Drawing.Color.Navy
        Me.btnReport.Image = CType(resources.GetObject("btnReport.Image"), System.Drawing.Image)
        Me.btnReport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(61, 67)
        Me.btnReport.Text = "شرکتهای مالکیت مشتری بدون  تلفن"
        Me.btnReport.Visible = False
        '
        'btnProduct
        '
        Me.btnProduct.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnProduct.ForeColor = System.Drawing.Color.Navy
        Me.btnProduct.Image = CType(resources.GetObject("btnProduct.Image"), System.Drawing.Image)
        Me.btnProduct.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnProduct.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnProduct.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProduct.Name = "btnProduct"
        Me.btnProduct.Size = New System.Drawing.Size(61, 67)
        Me.btnProduct.Text = "شرکت های مالکیت مشتری بدون تعامل"
        Me.btnProduct.ToolTipText = "شرکت های مالکیت مشتری بدون تعامل"
        Me.btnProduct.Visible = False
        '
        'btnEmail
        '
        Me.btnEmail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEmail.Image = CType(resources.GetObject("btnEmail.Image"), System.Drawing.Image)
        Me.btnEmail.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEmail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(36, 67)
        Me.btnEmail.Text = "ارسال ایمیل"
        Me.btnEmail.Visible = False
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 67)
        Me.HelpToolStripButton.Text = "Help"
        Me.HelpToolStripButton.Visible = False
        '
        'btnExit
        '
        Me.btnExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(23, 67)
        Me.btnExit.Text = "خروج"
        Me.btnExit.Visible = False
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 67)
        Me.PrintToolStripButton.Text = "Print"
        Me.PrintToolStripButton.Visible = False
        '
        'btnA
        '
        Me.btnA.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnA.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnA.Name = "btnA"
        Me.btnA.Size = New System.Drawing.Size(23, 67)
        Me.btnA.Text = "ToolStripButton1"
        Me.btnA.Visible = False
        '
        'btnError
        '
        Me.btnError.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnError.Image = CType(resources.GetObject("btnError.Image"), System.Drawing.Image)
        Me.btnError.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnError.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnError.Name = "btnError"
        Me.btnError.Size = New System.Drawing.Size(60, 67)
        Me.btnError.Text = "مشاهده باگ پروژه ها"
        Me.btnError.Visible = False
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 534)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(16, 0, 1, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(1028, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Interval = 30000
        '
        'lblUId
        '
        Me.lblUId.AutoSize = True
        Me.lblUId.Location = New System.Drawing.Point(0, 0)
        Me.lblUId.Name = "lblUId"
        Me.lblUId.Size = New System.Drawing.Size(14, 13)
        Me.lblUId.TabIndex = 388
        Me.lblUId.Text = "0"
        Me.lblUId.Visible = False
        '
        'NorvivexStatisticalCustomersDataToolStripMenuItem
        '
        Me.NorvivexStatisticalCustomersDataToolStripMenuItem.BackColor = System.Drawing.Color.SkyBlue
        Me.NorvivexStatisticalCustomersDataToolStripMenuItem.ForeColor = System.Drawing.Color.Navy
        Me.NorvivexStatisticalCustomersDataToolStripMenuItem.Name = "NorvivexStatisticalCustomersDataToolStripMenuItem"
        Me.NorvivexStatisticalCustomersDataToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.NorvivexStatisticalCustomersDataToolStripMenuItem.Text = "NorvivexStatisticalCustomersData"
        '
        'mdiMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SkyBlue
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1028, 556)
        Me.Controls.Add(Me.lblUId)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "mdiMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TransparencyKey = System.Drawing.Color.Cyan
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
