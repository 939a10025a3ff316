<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompanyPerson
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The window's controls in a plain layout: the tree on the left; above, the action buttons, the search options and
    ' the contact's fields (gCP, with its phone numbers in g7); the found contacts (dgNo) and their work list (dgWork).
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnFinance = New System.Windows.Forms.Button()
        Me.btnRepFinance = New System.Windows.Forms.Button()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.btnFinanceDetail = New System.Windows.Forms.Button()
        Me.lblP = New System.Windows.Forms.Label()
        Me.colImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.txtId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtRow = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtDay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtPId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtDes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtCPName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtAlarmDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtAlarmTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtiUserId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtiPId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSerial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colProduct = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtbSee = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.txtFilePath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CallId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cartabl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CartablId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCall = New System.Windows.Forms.Button()
        Me.btnLicenseMng = New System.Windows.Forms.Button()
        Me.btnFactur = New System.Windows.Forms.Button()
        Me.chkQ = New System.Windows.Forms.CheckBox()
        Me.btnVIPSupport = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnExpandTree = New System.Windows.Forms.Button()
        Me.btnCloseTree = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnRoot = New System.Windows.Forms.Button()
        Me.gCP = New System.Windows.Forms.GroupBox()
        Me.txtWeb_Page = New System.Windows.Forms.TextBox()
        Me.txtPostalCode = New System.Windows.Forms.TextBox()
        Me.txtE_Mail = New System.Windows.Forms.TextBox()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.cmbCType = New System.Windows.Forms.ComboBox()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.lblCType = New System.Windows.Forms.Label()
        Me.lblPJobTitle = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.cmbCJobGroup = New System.Windows.Forms.ComboBox()
        Me.btnCJobGroup = New System.Windows.Forms.Button()
        Me.cmbCJobGroupCd = New System.Windows.Forms.ComboBox()
        Me.txtMobile = New System.Windows.Forms.TextBox()
        Me.lblM = New System.Windows.Forms.Label()
        Me.g7 = New System.Windows.Forms.GroupBox()
        Me.tTel10 = New System.Windows.Forms.TextBox()
        Me.tTel9 = New System.Windows.Forms.TextBox()
        Me.tTel8 = New System.Windows.Forms.TextBox()
        Me.tTel7 = New System.Windows.Forms.TextBox()
        Me.tTel6 = New System.Windows.Forms.TextBox()
        Me.tTel5 = New System.Windows.Forms.TextBox()
        Me.tTel4 = New System.Windows.Forms.TextBox()
        Me.tTel3 = New System.Windows.Forms.TextBox()
        Me.tTel2 = New System.Windows.Forms.TextBox()
        Me.tTel1 = New System.Windows.Forms.TextBox()
        Me.rbC = New System.Windows.Forms.RadioButton()
        Me.rbP = New System.Windows.Forms.RadioButton()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.txtPFName = New System.Windows.Forms.TextBox()
        Me.cmbPJobTitleCd = New System.Windows.Forms.ComboBox()
        Me.cmbPJobTitle = New System.Windows.Forms.ComboBox()
        Me.btnPJobTitle = New System.Windows.Forms.Button()
        Me.btnCity = New System.Windows.Forms.Button()
        Me.cmbCityCd = New System.Windows.Forms.ComboBox()
        Me.cmbCity = New System.Windows.Forms.ComboBox()
        Me.lblId = New System.Windows.Forms.Label()
        Me.img1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblCId = New System.Windows.Forms.Label()
        Me.cmbCCd = New System.Windows.Forms.ComboBox()
        Me.myComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnExort = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.grpSearch = New System.Windows.Forms.GroupBox()
        Me.chkComplate = New System.Windows.Forms.CheckBox()
        Me.btnSearchCP = New System.Windows.Forms.Button()
        Me.cmbUserCd = New System.Windows.Forms.ComboBox()
        Me.cmbUser = New System.Windows.Forms.ComboBox()
        Me.grpWait = New System.Windows.Forms.GroupBox()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnR = New System.Windows.Forms.Button()
        Me.lblPersonnel = New System.Windows.Forms.Label()
        Me.lblQ = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.rbFirst = New System.Windows.Forms.RadioButton()
        Me.rbEveryWhere = New System.Windows.Forms.RadioButton()
        Me.rbLast = New System.Windows.Forms.RadioButton()
        Me.lblRecNo = New System.Windows.Forms.Label()
        Me.lblCity = New System.Windows.Forms.Label()
        Me.btnQurantine = New System.Windows.Forms.Button()
        Me.btnWork = New System.Windows.Forms.Button()
        Me.dgNo = New System.Windows.Forms.DataGridView()
        Me.chkP = New System.Windows.Forms.CheckBox()
        Me.chkC = New System.Windows.Forms.CheckBox()
        Me.chkAdvanceSearch = New System.Windows.Forms.CheckBox()
        Me.txtAdvanceSearch = New System.Windows.Forms.TextBox()
        Me.lblAdvanceSearch = New System.Windows.Forms.Label()
        Me.tv = New System.Windows.Forms.TreeView()
        Me.cmbTBase = New System.Windows.Forms.ComboBox()
        Me.chkAllGroup = New System.Windows.Forms.CheckBox()
        Me.btnCallInfo = New System.Windows.Forms.Button()
        Me.bwOffLineCallInfo = New System.ComponentModel.BackgroundWorker()
        Me.btnListen = New System.Windows.Forms.Button()
        Me.dgWork = New System.Windows.Forms.DataGridView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.bwRefresh = New System.ComponentModel.BackgroundWorker()
        Me.grpWorkWait = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.grpColor = New System.Windows.Forms.GroupBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnSub = New System.Windows.Forms.Button()
        Me.cmbState = New System.Windows.Forms.ComboBox()
        Me.txtCustNo = New System.Windows.Forms.TextBox()
        Me.lblCustNo = New System.Windows.Forms.Label()
        Me.cmbCustLevel = New System.Windows.Forms.ComboBox()
        Me.lblCustLevel = New System.Windows.Forms.Label()
        Me.btnCustLevel = New System.Windows.Forms.Button()
        Me.cmbCustLevelCd = New System.Windows.Forms.ComboBox()
        Me.lblWeb_Page = New System.Windows.Forms.Label()
        Me.lblE_Mail = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.lblPostalCode = New System.Windows.Forms.Label()
        Me.grpEmploy = New System.Windows.Forms.GroupBox()
        Me.nEmployId = New System.Windows.Forms.NumericUpDown()
        Me.btnEmploy = New System.Windows.Forms.Button()
        Me.btnListenVoice = New System.Windows.Forms.Button()
        Me.btnClearPath = New System.Windows.Forms.Button()
        Me.lblA = New System.Windows.Forms.Label()
        Me.btnCartablVoice = New System.Windows.Forms.Button()
        Me.lblATemp = New System.Windows.Forms.Label()
        Me.cmbC = New System.Windows.Forms.ComboBox()
        Dim pnlTree As New System.Windows.Forms.Panel()
        Dim flpTree As New System.Windows.Forms.FlowLayoutPanel()
        Dim flpButtons As New System.Windows.Forms.FlowLayoutPanel()
        Dim flpSearch As New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        Me.btnFinance.Name = "btnFinance"
        Me.btnFinance.Text = "سند مالی"
        Me.btnRepFinance.Name = "btnRepFinance"
        Me.btnRepFinance.Text = "گزارش مالی"
        Me.btnFinanceDetail.Name = "btnFinanceDetail"
        Me.btnFinanceDetail.Text = "گردش حساب"
        Me.lblP.Name = "lblP"
        Me.lblP.Text = "کاربر :"
        Me.ToolStripMenuItemCopy.Name = "ToolStripMenuItemCopy"
        Me.ToolStripMenuItemCopy.Text = "کپی شرح"
        Me.btnCall.Name = "btnCall"
        Me.btnCall.Text = "تماس ها"
        Me.btnLicenseMng.Name = "btnLicenseMng"
        Me.btnLicenseMng.Text = "مجوز ها"
        Me.btnFactur.Name = "btnFactur"
        Me.btnFactur.Text = "فاکتور فروش"
        Me.chkQ.Name = "chkQ"
        Me.chkQ.Text = "مشتری دائم"
        Me.btnVIPSupport.Name = "btnVIPSupport"
        Me.btnVIPSupport.Text = "پشتیبانی ویژه"
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Text = "بازخوانی"
        Me.btnExpandTree.Name = "btnExpandTree"
        Me.btnExpandTree.Text = "باز کردن"
        Me.btnCloseTree.Name = "btnCloseTree"
        Me.btnCloseTree.Text = "بستن"
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Text = "ذخیره"
        Me.btnRoot.Name = "btnRoot"
        Me.btnRoot.Text = "جستجو در درخت"
        Me.gCP.Name = "gCP"
        Me.gCP.Text = "مشخصات"
        Me.txtWeb_Page.Name = "txtWeb_Page"
        Me.txtPostalCode.Name = "txtPostalCode"
        Me.txtE_Mail.Name = "txtE_Mail"
        Me.txtFax.Name = "txtFax"
        Me.txtAddress.Name = "txtAddress"
        Me.txtName.Name = "txtName"
        Me.cmbCType.Name = "cmbCType"
        Me.txtNote.Name = "txtNote"
        Me.lblCType.Name = "lblCType"
        Me.lblCType.Text = "نوع شرکت :"
        Me.lblPJobTitle.Name = "lblPJobTitle"
        Me.lblPJobTitle.Text = "سمت :"
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "نام :"
        Me.cmbCJobGroup.Name = "cmbCJobGroup"
        Me.btnCJobGroup.Name = "btnCJobGroup"
        Me.btnCJobGroup.Text = "..."
        Me.cmbCJobGroupCd.Name = "cmbCJobGroupCd"
        Me.txtMobile.Name = "txtMobile"
        Me.lblM.Name = "lblM"
        Me.lblM.Text = "موبایل :"
        Me.g7.Name = "g7"
        Me.g7.Text = "تلفن ها"
        Me.tTel10.Name = "tTel10"
        Me.tTel9.Name = "tTel9"
        Me.tTel8.Name = "tTel8"
        Me.tTel7.Name = "tTel7"
        Me.tTel6.Name = "tTel6"
        Me.tTel5.Name = "tTel5"
        Me.tTel4.Name = "tTel4"
        Me.tTel3.Name = "tTel3"
        Me.tTel2.Name = "tTel2"
        Me.tTel1.Name = "tTel1"
        Me.rbC.Name = "rbC"
        Me.rbC.Text = "شرکت"
        Me.rbP.Name = "rbP"
        Me.rbP.Text = "شخص"
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Text = "حذف"
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Text = "جدید"
        Me.txtPFName.Name = "txtPFName"
        Me.cmbPJobTitleCd.Name = "cmbPJobTitleCd"
        Me.cmbPJobTitle.Name = "cmbPJobTitle"
        Me.btnPJobTitle.Name = "btnPJobTitle"
        Me.btnPJobTitle.Text = "..."
        Me.btnCity.Name = "btnCity"
        Me.btnCity.Text = "..."
        Me.cmbCityCd.Name = "cmbCityCd"
        Me.cmbCity.Name = "cmbCity"
        Me.lblId.Name = "lblId"
        Me.lblCId.Name = "lblCId"
        Me.cmbCCd.Name = "cmbCCd"
        Me.myComboBox.Name = "myComboBox"
        Me.Label1.Name = "Label1"
        Me.btnExort.Name = "btnExort"
        Me.btnExort.Text = "خروجی"
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Text = "ورودی"
        Me.grpSearch.Name = "grpSearch"
        Me.grpSearch.Text = "جستجو"
        Me.chkComplate.Name = "chkComplate"
        Me.chkComplate.Text = "جستجوی کامل"
        Me.btnSearchCP.Name = "btnSearchCP"
        Me.btnSearchCP.Text = "جستجو"
        Me.cmbUserCd.Name = "cmbUserCd"
        Me.cmbUser.Name = "cmbUser"
        Me.grpWait.Name = "grpWait"
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Text = "لطفاً صبر کنید ..."
        Me.PictureBox1.Name = "PictureBox1"
        Me.btnR.Name = "btnR"
        Me.btnR.Text = "شرکت ها"
        Me.lblPersonnel.Name = "lblPersonnel"
        Me.lblQ.Name = "lblQ"
        Me.lblTime.Name = "lblTime"
        Me.rbFirst.Name = "rbFirst"
        Me.rbFirst.Text = "ابتدا"
        Me.rbEveryWhere.Name = "rbEveryWhere"
        Me.rbEveryWhere.Text = "هر جا"
        Me.rbLast.Name = "rbLast"
        Me.rbLast.Text = "انتها"
        Me.lblRecNo.Name = "lblRecNo"
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Text = "شهر :"
        Me.btnQurantine.Name = "btnQurantine"
        Me.btnQurantine.Text = "مالکیت"
        Me.btnWork.Name = "btnWork"
        Me.btnWork.Text = "کار روزانه"
        Me.dgNo.Name = "dgNo"
        Me.chkP.Name = "chkP"
        Me.chkP.Text = "شخص"
        Me.chkC.Name = "chkC"
        Me.chkC.Text = "شرکت"
        Me.chkAdvanceSearch.Name = "chkAdvanceSearch"
        Me.chkAdvanceSearch.Text = "جستجوی پیشرفته"
        Me.txtAdvanceSearch.Name = "txtAdvanceSearch"
        Me.lblAdvanceSearch.Name = "lblAdvanceSearch"
        Me.lblAdvanceSearch.Text = "عبارت :"
        Me.tv.Name = "tv"
        Me.cmbTBase.Name = "cmbTBase"
        Me.chkAllGroup.Name = "chkAllGroup"
        Me.chkAllGroup.Text = "همه گروه ها"
        Me.btnCallInfo.Name = "btnCallInfo"
        Me.btnCallInfo.Text = "سوابق تماس"
        Me.btnListen.Name = "btnListen"
        Me.btnListen.Text = "پخش"
        Me.dgWork.Name = "dgWork"
        Me.grpWorkWait.Name = "grpWorkWait"
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "لطفاً صبر کنید ..."
        Me.PictureBox3.Name = "PictureBox3"
        Me.grpColor.Name = "grpColor"
        Me.grpColor.Text = "رنگ"
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Text = "+"
        Me.btnSub.Name = "btnSub"
        Me.btnSub.Text = "-"
        Me.cmbState.Name = "cmbState"
        Me.txtCustNo.Name = "txtCustNo"
        Me.lblCustNo.Name = "lblCustNo"
        Me.lblCustNo.Text = "شماره مشتری :"
        Me.cmbCustLevel.Name = "cmbCustLevel"
        Me.lblCustLevel.Name = "lblCustLevel"
        Me.lblCustLevel.Text = "سطح مشتری :"
        Me.btnCustLevel.Name = "btnCustLevel"
        Me.btnCustLevel.Text = "..."
        Me.cmbCustLevelCd.Name = "cmbCustLevelCd"
        Me.lblWeb_Page.Name = "lblWeb_Page"
        Me.lblWeb_Page.Text = "وب سایت :"
        Me.lblE_Mail.Name = "lblE_Mail"
        Me.lblE_Mail.Text = "پست الکترونیک :"
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Text = "فکس :"
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Text = "آدرس :"
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Text = "توضیحات :"
        Me.lblPostalCode.Name = "lblPostalCode"
        Me.lblPostalCode.Text = "کد پستی :"
        Me.grpEmploy.Name = "grpEmploy"
        Me.grpEmploy.Text = "فرم استخدام"
        Me.nEmployId.Name = "nEmployId"
        Me.btnEmploy.Name = "btnEmploy"
        Me.btnEmploy.Text = "نمایش"
        Me.btnListenVoice.Name = "btnListenVoice"
        Me.btnListenVoice.Text = "پخش فایل"
        Me.btnClearPath.Name = "btnClearPath"
        Me.btnClearPath.Text = "حذف فایل"
        Me.lblA.Name = "lblA"
        Me.btnCartablVoice.Name = "btnCartablVoice"
        Me.btnCartablVoice.Text = "فایل صوتی"
        Me.lblATemp.Name = "lblATemp"
        Me.cmbC.Name = "cmbC"
        Me.lblP.AutoSize = True
        Me.chkQ.AutoSize = True
        Me.lblCType.AutoSize = True
        Me.lblPJobTitle.AutoSize = True
        Me.lblName.AutoSize = True
        Me.lblM.AutoSize = True
        Me.rbC.AutoSize = True
        Me.rbP.AutoSize = True
        Me.lblId.AutoSize = True
        Me.lblCId.AutoSize = True
        Me.Label1.AutoSize = True
        Me.chkComplate.AutoSize = True
        Me.lblWait.AutoSize = True
        Me.lblPersonnel.AutoSize = True
        Me.lblQ.AutoSize = True
        Me.lblTime.AutoSize = True
        Me.rbFirst.AutoSize = True
        Me.rbEveryWhere.AutoSize = True
        Me.rbLast.AutoSize = True
        Me.lblRecNo.AutoSize = True
        Me.lblCity.AutoSize = True
        Me.chkP.AutoSize = True
        Me.chkC.AutoSize = True
        Me.chkAdvanceSearch.AutoSize = True
        Me.lblAdvanceSearch.AutoSize = True
        Me.chkAllGroup.AutoSize = True
        Me.Label4.AutoSize = True
        Me.lblCustNo.AutoSize = True
        Me.lblCustLevel.AutoSize = True
        Me.lblWeb_Page.AutoSize = True
        Me.lblE_Mail.AutoSize = True
        Me.lblFax.AutoSize = True
        Me.lblAddress.AutoSize = True
        Me.lblNote.AutoSize = True
        Me.lblPostalCode.AutoSize = True
        Me.lblA.AutoSize = True
        Me.lblATemp.AutoSize = True
        Me.cmbTBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTBase.Items.AddRange(New Object() {"شهر", "گروه شغلی", "سمت", "ایجاد کننده", "تاریخ ایجاد", "نام شرکت"})
        Me.myComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.myComboBox.Items.AddRange(New Object() {"نود قبلي", "نود بعدي", "نود اول", "نود آخر"})
        Me.cmbCType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCType.Items.AddRange(New Object() {"خصوصی", "دولتی"})
        Me.cmbCity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPJobTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCJobGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCustLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCityCd.Visible = False
        Me.cmbPJobTitleCd.Visible = False
        Me.cmbCJobGroupCd.Visible = False
        Me.cmbCustLevelCd.Visible = False
        Me.cmbCCd.Visible = False
        Me.cmbUserCd.Visible = False
        Me.lblId.Visible = False
        Me.lblCId.Visible = False
        Me.lblATemp.Visible = False
        Me.rbEveryWhere.Checked = True
        Me.rbC.Checked = True
        Me.chkC.Checked = True
        Me.chkP.Checked = True
        Me.chkQ.Enabled = False
        Me.btnDelete.Enabled = False
        Me.lblAdvanceSearch.Visible = False
        Me.txtAdvanceSearch.Visible = False
        Me.txtAdvanceSearch.Width = 160
        Me.nEmployId.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.lblPersonnel.Tag = 0
        Me.lblQ.Tag = -1
        '
        'tree: the found contacts grouped by the column cmbTBase names
        '
        Me.tv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tv.HideSelection = False
        flpTree.Dock = System.Windows.Forms.DockStyle.Top
        flpTree.Height = 90
        flpTree.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmbTBase, Me.myComboBox, Me.btnExpandTree, Me.btnCloseTree, Me.btnRoot})
        pnlTree.Dock = System.Windows.Forms.DockStyle.Left
        pnlTree.Width = 230
        pnlTree.Controls.Add(Me.tv)
        pnlTree.Controls.Add(flpTree)
        '
        'buttons
        '
        Me.grpEmploy.Size = New System.Drawing.Size(200, 48)
        Me.nEmployId.Location = New System.Drawing.Point(90, 18)
        Me.nEmployId.Width = 100
        Me.btnEmploy.Location = New System.Drawing.Point(8, 16)
        Me.grpEmploy.Controls.AddRange(New System.Windows.Forms.Control() {Me.nEmployId, Me.btnEmploy})
        Me.grpColor.Size = New System.Drawing.Size(200, 48)
        Me.btnAdd.Location = New System.Drawing.Point(160, 16)
        Me.btnAdd.Width = 30
        Me.btnSub.Location = New System.Drawing.Point(125, 16)
        Me.btnSub.Width = 30
        Me.cmbState.Location = New System.Drawing.Point(8, 17)
        Me.grpColor.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnAdd, Me.btnSub, Me.cmbState})
        flpButtons.Dock = System.Windows.Forms.DockStyle.Top
        flpButtons.AutoSize = True
        flpButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnNew, Me.btnSave, Me.btnDelete, Me.btnRefresh, Me.btnR, Me.btnQurantine, Me.btnWork, Me.btnCallInfo, Me.btnCall, Me.btnListen, Me.btnFinance, Me.btnRepFinance, Me.btnFinanceDetail, Me.btnFactur, Me.btnVIPSupport, Me.btnLicenseMng, Me.btnExort, Me.btnImport, Me.chkQ, Me.lblQ, Me.lblPersonnel, Me.lblTime, Me.lblRecNo, Me.Label1, Me.grpEmploy, Me.grpColor})
        '
        'grpSearch
        '
        flpSearch.Dock = System.Windows.Forms.DockStyle.Fill
        flpSearch.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkComplate, Me.rbFirst, Me.rbEveryWhere, Me.rbLast, Me.chkC, Me.chkP, Me.chkAllGroup, Me.chkAdvanceSearch, Me.lblAdvanceSearch, Me.txtAdvanceSearch, Me.lblP, Me.cmbUser, Me.cmbUserCd, Me.btnSearchCP})
        Me.grpSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSearch.Height = 52
        Me.grpSearch.Controls.Add(flpSearch)
        '
        'gCP: the contact's fields, placed row by row
        '
        Me.rbC.Location = New System.Drawing.Point(8, 18)
        Me.rbP.Location = New System.Drawing.Point(84, 18)
        Me.lblId.Location = New System.Drawing.Point(160, 18)
        Me.lblCId.Location = New System.Drawing.Point(261, 18)
        Me.lblA.Location = New System.Drawing.Point(362, 18)
        Me.lblATemp.Location = New System.Drawing.Point(463, 18)
        Me.lblName.Location = New System.Drawing.Point(8, 46)
        Me.txtName.Location = New System.Drawing.Point(109, 46)
        Me.txtName.Width = 150
        Me.txtPFName.Location = New System.Drawing.Point(265, 46)
        Me.txtPFName.Width = 150
        Me.lblCType.Location = New System.Drawing.Point(421, 46)
        Me.cmbCType.Location = New System.Drawing.Point(522, 46)
        Me.cmbCType.Width = 150
        Me.lblM.Location = New System.Drawing.Point(8, 74)
        Me.txtMobile.Location = New System.Drawing.Point(109, 74)
        Me.txtMobile.Width = 150
        Me.lblFax.Location = New System.Drawing.Point(265, 74)
        Me.txtFax.Location = New System.Drawing.Point(366, 74)
        Me.txtFax.Width = 150
        Me.lblCustNo.Location = New System.Drawing.Point(522, 74)
        Me.txtCustNo.Location = New System.Drawing.Point(623, 74)
        Me.txtCustNo.Width = 150
        Me.lblE_Mail.Location = New System.Drawing.Point(8, 102)
        Me.txtE_Mail.Location = New System.Drawing.Point(109, 102)
        Me.txtE_Mail.Width = 150
        Me.lblWeb_Page.Location = New System.Drawing.Point(265, 102)
        Me.txtWeb_Page.Location = New System.Drawing.Point(366, 102)
        Me.txtWeb_Page.Width = 150
        Me.lblPostalCode.Location = New System.Drawing.Point(522, 102)
        Me.txtPostalCode.Location = New System.Drawing.Point(623, 102)
        Me.txtPostalCode.Width = 150
        Me.lblCity.Location = New System.Drawing.Point(8, 130)
        Me.cmbCity.Location = New System.Drawing.Point(109, 130)
        Me.cmbCity.Width = 150
        Me.cmbCityCd.Location = New System.Drawing.Point(265, 130)
        Me.btnCity.Location = New System.Drawing.Point(265, 130)
        Me.btnCity.Width = 30
        Me.lblPJobTitle.Location = New System.Drawing.Point(301, 130)
        Me.cmbPJobTitle.Location = New System.Drawing.Point(402, 130)
        Me.cmbPJobTitle.Width = 150
        Me.cmbPJobTitleCd.Location = New System.Drawing.Point(558, 130)
        Me.btnPJobTitle.Location = New System.Drawing.Point(558, 130)
        Me.btnPJobTitle.Width = 30
        Me.cmbCJobGroup.Location = New System.Drawing.Point(8, 158)
        Me.cmbCJobGroup.Width = 150
        Me.cmbCJobGroupCd.Location = New System.Drawing.Point(164, 158)
        Me.btnCJobGroup.Location = New System.Drawing.Point(164, 158)
        Me.btnCJobGroup.Width = 30
        Me.lblCustLevel.Location = New System.Drawing.Point(200, 158)
        Me.cmbCustLevel.Location = New System.Drawing.Point(301, 158)
        Me.cmbCustLevel.Width = 150
        Me.cmbCustLevelCd.Location = New System.Drawing.Point(457, 158)
        Me.btnCustLevel.Location = New System.Drawing.Point(457, 158)
        Me.btnCustLevel.Width = 30
        Me.cmbC.Location = New System.Drawing.Point(8, 186)
        Me.cmbC.Width = 150
        Me.cmbCCd.Location = New System.Drawing.Point(164, 186)
        Me.lblAddress.Location = New System.Drawing.Point(164, 186)
        Me.txtAddress.Location = New System.Drawing.Point(265, 186)
        Me.txtAddress.Width = 150
        Me.lblNote.Location = New System.Drawing.Point(8, 214)
        Me.txtNote.Location = New System.Drawing.Point(109, 214)
        Me.txtNote.Width = 150
        Me.btnCartablVoice.Location = New System.Drawing.Point(265, 214)
        Me.btnCartablVoice.Width = 80
        Me.btnListenVoice.Location = New System.Drawing.Point(351, 214)
        Me.btnListenVoice.Width = 80
        Me.btnClearPath.Location = New System.Drawing.Point(437, 214)
        Me.btnClearPath.Width = 80
        Me.g7.Location = New System.Drawing.Point(8, 242)
        Me.g7.Size = New System.Drawing.Size(800, 48)
        Me.tTel1.Location = New System.Drawing.Point(8, 18)
        Me.tTel1.Width = 72
        Me.tTel2.Location = New System.Drawing.Point(86, 18)
        Me.tTel2.Width = 72
        Me.tTel3.Location = New System.Drawing.Point(164, 18)
        Me.tTel3.Width = 72
        Me.tTel4.Location = New System.Drawing.Point(242, 18)
        Me.tTel4.Width = 72
        Me.tTel5.Location = New System.Drawing.Point(320, 18)
        Me.tTel5.Width = 72
        Me.tTel6.Location = New System.Drawing.Point(398, 18)
        Me.tTel6.Width = 72
        Me.tTel7.Location = New System.Drawing.Point(476, 18)
        Me.tTel7.Width = 72
        Me.tTel8.Location = New System.Drawing.Point(554, 18)
        Me.tTel8.Width = 72
        Me.tTel9.Location = New System.Drawing.Point(632, 18)
        Me.tTel9.Width = 72
        Me.tTel10.Location = New System.Drawing.Point(710, 18)
        Me.tTel10.Width = 72
        Me.g7.Controls.AddRange(New System.Windows.Forms.Control() {Me.tTel10, Me.tTel9, Me.tTel8, Me.tTel7, Me.tTel6, Me.tTel5, Me.tTel4, Me.tTel3, Me.tTel2, Me.tTel1})
        Me.gCP.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbC, Me.rbP, Me.lblId, Me.lblCId, Me.lblA, Me.lblATemp, Me.lblName, Me.txtName, Me.txtPFName, Me.lblCType, Me.cmbCType, Me.lblM, Me.txtMobile, Me.lblFax, Me.txtFax, Me.lblCustNo, Me.txtCustNo, Me.lblE_Mail, Me.txtE_Mail, Me.lblWeb_Page, Me.txtWeb_Page, Me.lblPostalCode, Me.txtPostalCode, Me.lblCity, Me.cmbCity, Me.cmbCityCd, Me.btnCity, Me.lblPJobTitle, Me.cmbPJobTitle, Me.cmbPJobTitleCd, Me.btnPJobTitle, Me.cmbCJobGroup, Me.cmbCJobGroupCd, Me.btnCJobGroup, Me.lblCustLevel, Me.cmbCustLevel, Me.cmbCustLevelCd, Me.btnCustLevel, Me.cmbC, Me.cmbCCd, Me.lblAddress, Me.txtAddress, Me.lblNote, Me.txtNote, Me.btnCartablVoice, Me.btnListenVoice, Me.btnClearPath, Me.g7})
        Me.gCP.Dock = System.Windows.Forms.DockStyle.Top
        Me.gCP.Height = 298
        '
        'dgWork: the contact's work list, with the columns of clsWork.Load in order
        '
        Me.colImage.Name = "colImage"
        Me.txtId.Name = "txtId"
        Me.txtId.HeaderText = "شماره"
        Me.txtRow.Name = "txtRow"
        Me.txtRow.HeaderText = "ردیف"
        Me.txtDay.Name = "txtDay"
        Me.txtDay.HeaderText = "روز"
        Me.txtDate.Name = "txtDate"
        Me.txtDate.HeaderText = "تاریخ"
        Me.txtTime.Name = "txtTime"
        Me.txtTime.HeaderText = "ساعت"
        Me.txtPId.Name = "txtPId"
        Me.txtPId.HeaderText = "کد گیرنده"
        Me.txtP.Name = "txtP"
        Me.txtP.HeaderText = "گیرنده"
        Me.txtDes.Name = "txtDes"
        Me.txtDes.HeaderText = "شرح"
        Me.txtCPName.Name = "txtCPName"
        Me.txtCPName.HeaderText = "شرکت/شخص"
        Me.txtAlarmDate.Name = "txtAlarmDate"
        Me.txtAlarmDate.HeaderText = "تاریخ یادآوری"
        Me.txtAlarmTime.Name = "txtAlarmTime"
        Me.txtAlarmTime.HeaderText = "ساعت یادآوری"
        Me.txtiUserId.Name = "txtiUserId"
        Me.txtiUserId.HeaderText = "کد نویسنده"
        Me.txtiPId.Name = "txtiPId"
        Me.txtiPId.HeaderText = "کد گیرنده"
        Me.txtbSee.Name = "txtbSee"
        Me.txtbSee.HeaderText = "دیده شده"
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.HeaderText = "فایل"
        Me.CallId.Name = "CallId"
        Me.CallId.HeaderText = "تماس"
        Me.Cartabl.Name = "Cartabl"
        Me.Cartabl.HeaderText = "کارتابل"
        Me.CartablId.Name = "CartablId"
        Me.CartablId.HeaderText = "کد کارتابل"
        Me.colSerial.Name = "colSerial"
        Me.colSerial.HeaderText = "سریال"
        Me.colProduct.Name = "colProduct"
        Me.colProduct.HeaderText = "محصول"
        Me.txtId.Visible = False
        Me.txtRow.Visible = False
        Me.txtPId.Visible = False
        Me.txtiUserId.Visible = False
        Me.txtiPId.Visible = False
        Me.CallId.Visible = False
        Me.CartablId.Visible = False
        Me.dgWork.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colImage, Me.txtId, Me.txtRow, Me.txtDay, Me.txtDate, Me.txtTime, Me.txtPId, Me.txtP, Me.txtDes, Me.txtCPName, Me.txtAlarmDate, Me.txtAlarmTime, Me.txtiUserId, Me.txtiPId, Me.txtbSee, Me.txtFilePath, Me.CallId, Me.Cartabl, Me.CartablId})
        Me.dgWork.AllowUserToAddRows = False
        Me.dgWork.ReadOnly = True
        Me.dgWork.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgWork.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgWork.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.dgWork.Height = 160
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCopy})
        Me.ImageList1.Images.AddRange(New System.Drawing.Image() {New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16)})
        '
        'dgNo: the contacts the search found
        '
        Me.dgNo.AllowUserToAddRows = False
        Me.dgNo.ReadOnly = True
        Me.dgNo.MultiSelect = False
        Me.dgNo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgNo.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'the wait panels
        '
        Me.grpWait.Size = New System.Drawing.Size(220, 60)
        Me.grpWait.Location = New System.Drawing.Point(400, 300)
        Me.grpWait.Visible = False
        Me.lblWait.Location = New System.Drawing.Point(60, 25)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 18)
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.grpWait.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblWait, Me.PictureBox1})
        Me.grpWorkWait.Size = New System.Drawing.Size(220, 60)
        Me.grpWorkWait.Location = New System.Drawing.Point(400, 560)
        Me.grpWorkWait.Visible = False
        Me.Label4.Location = New System.Drawing.Point(60, 25)
        Me.PictureBox3.Location = New System.Drawing.Point(10, 18)
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.grpWorkWait.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label4, Me.PictureBox3})
        '
        'frmCompanyPerson
        '
        Me.ClientSize = New System.Drawing.Size(1100, 720)
        Me.KeyPreview = True
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Name = "frmCompanyPerson"
        Me.Text = "شرکت ها و افراد"
        Me.Controls.Add(Me.dgNo)
        Me.Controls.Add(Me.dgWork)
        Me.Controls.Add(Me.gCP)
        Me.Controls.Add(Me.grpSearch)
        Me.Controls.Add(flpButtons)
        Me.Controls.Add(pnlTree)
        Me.Controls.Add(Me.grpWait)
        Me.Controls.Add(Me.grpWorkWait)
        Me.grpWait.BringToFront()
        Me.grpWorkWait.BringToFront()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
