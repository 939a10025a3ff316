<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddPhoneBookUC
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddPhoneBookUC))
        Me.bwLoad = New System.ComponentModel.BackgroundWorker()
        Me.txtt4 = New System.Windows.Forms.TextBox()
        Me.picWait = New System.Windows.Forms.PictureBox()
        Me.txtchMobile = New System.Windows.Forms.TextBox()
        Me.lblqInfo = New System.Windows.Forms.Label()
        Me.lblcDate = New System.Windows.Forms.Label()
        Me.lblcProducer = New System.Windows.Forms.Label()
        Me.txtchFax = New System.Windows.Forms.TextBox()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProducer = New System.Windows.Forms.Label()
        Me.cmbCompanies = New System.Windows.Forms.ComboBox()
        Me.txtt1 = New System.Windows.Forms.TextBox()
        Me.txtt2 = New System.Windows.Forms.TextBox()
        Me.lblcCompanies = New System.Windows.Forms.Label()
        Me.txtt3 = New System.Windows.Forms.TextBox()
        Me.gbxContactInfo = New System.Windows.Forms.GroupBox()
        Me.cmbJobTitle = New System.Windows.Forms.ComboBox()
        Me.cmbJobGroup = New System.Windows.Forms.ComboBox()
        Me.cmbCity = New System.Windows.Forms.ComboBox()
        Me.lblJobGroup = New System.Windows.Forms.Label()
        Me.lblJobTitle = New System.Windows.Forms.Label()
        Me.btnAddJobtitle = New System.Windows.Forms.Button()
        Me.btnAddCity = New System.Windows.Forms.Button()
        Me.btnAddJobGroup = New System.Windows.Forms.Button()
        Me.lblCity = New System.Windows.Forms.Label()
        Me.lblPFName = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.rbCompany = New System.Windows.Forms.RadioButton()
        Me.rbPerson = New System.Windows.Forms.RadioButton()
        Me.txtchNote = New System.Windows.Forms.TextBox()
        Me.txtchAddress = New System.Windows.Forms.TextBox()
        Me.txtchPostalcode = New System.Windows.Forms.TextBox()
        Me.txtchWebPage = New System.Windows.Forms.TextBox()
        Me.txtchE_Mail = New System.Windows.Forms.TextBox()
        Me.txtchpfName = New System.Windows.Forms.TextBox()
        Me.lblPostalCode = New System.Windows.Forms.Label()
        Me.txtchName = New System.Windows.Forms.TextBox()
        Me.btnRefreshCompanies = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblCompanyType = New System.Windows.Forms.Label()
        Me.gbxPhoneNumbers = New System.Windows.Forms.GroupBox()
        Me.lblContactInfocNumbers = New System.Windows.Forms.Label()
        Me.lblMobile = New System.Windows.Forms.Label()
        Me.txtt10 = New System.Windows.Forms.TextBox()
        Me.txtt9 = New System.Windows.Forms.TextBox()
        Me.txtt8 = New System.Windows.Forms.TextBox()
        Me.txtt7 = New System.Windows.Forms.TextBox()
        Me.txtt6 = New System.Windows.Forms.TextBox()
        Me.txtt5 = New System.Windows.Forms.TextBox()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblchPostalCode = New System.Windows.Forms.Label()
        Me.lblWeb_Page = New System.Windows.Forms.Label()
        Me.lblE_Mail = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.cmbCompanyType = New System.Windows.Forms.ComboBox()
        Me.cmbCompanyids = New System.Windows.Forms.ComboBox()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxContactInfo.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gbxPhoneNumbers.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtt4
        '
        Me.txtt4.Location = New System.Drawing.Point(10, 146)
        Me.txtt4.Name = "txtt4"
        Me.txtt4.Size = New System.Drawing.Size(175, 21)
        Me.txtt4.TabIndex = 7
        '
        'picWait
        '
        Me.picWait.Location = New System.Drawing.Point(249, 14)
        Me.picWait.Name = "picWait"
        Me.picWait.Size = New System.Drawing.Size(29, 25)
        Me.picWait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picWait.TabIndex = 63
        Me.picWait.TabStop = False
        Me.picWait.Visible = False
        '
        'txtchMobile
        '
        Me.txtchMobile.Location = New System.Drawing.Point(65, 38)
        Me.txtchMobile.Name = "txtchMobile"
        Me.txtchMobile.Size = New System.Drawing.Size(120, 21)
        Me.txtchMobile.TabIndex = 2
        '
        'lblqInfo
        '
        Me.lblqInfo.AutoSize = True
        Me.lblqInfo.Location = New System.Drawing.Point(217, 394)
        Me.lblqInfo.Name = "lblqInfo"
        Me.lblqInfo.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblqInfo.Size = New System.Drawing.Size(55, 13)
        Me.lblqInfo.TabIndex = 23
        Me.lblqInfo.Text = "quarintine"
        '
        'lblcDate
        '
        Me.lblcDate.AutoSize = True
        Me.lblcDate.Location = New System.Drawing.Point(381, 336)
        Me.lblcDate.Name = "lblcDate"
        Me.lblcDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblcDate.Size = New System.Drawing.Size(71, 13)
        Me.lblcDate.TabIndex = 21
        Me.lblcDate.Text = "Creation time"
        '
        'lblcProducer
        '
        Me.lblcProducer.AutoSize = True
        Me.lblcProducer.Location = New System.Drawing.Point(381, 357)
        Me.lblcProducer.Name = "lblcProducer"
        Me.lblcProducer.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblcProducer.Size = New System.Drawing.Size(44, 13)
        Me.lblcProducer.TabIndex = 22
        Me.lblcProducer.Text = "Creator"
        '
        'txtchFax
        '
        Me.txtchFax.Location = New System.Drawing.Point(66, 14)
        Me.txtchFax.Name = "txtchFax"
        Me.txtchFax.Size = New System.Drawing.Size(119, 21)
        Me.txtchFax.TabIndex = 1
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(228, 350)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(0, 13)
        Me.lblDate.TabIndex = 19
        '
        'lblProducer
        '
        Me.lblProducer.AutoSize = True
        Me.lblProducer.Location = New System.Drawing.Point(217, 363)
        Me.lblProducer.Name = "lblProducer"
        Me.lblProducer.Size = New System.Drawing.Size(44, 13)
        Me.lblProducer.TabIndex = 20
        Me.lblProducer.Text = "Creator"
        '
        'cmbCompanies
        '
        Me.cmbCompanies.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.cmbCompanies.FormattingEnabled = True
        Me.cmbCompanies.Location = New System.Drawing.Point(90, 16)
        Me.cmbCompanies.Name = "cmbCompanies"
        Me.cmbCompanies.Size = New System.Drawing.Size(153, 21)
        Me.cmbCompanies.TabIndex = 1
        '
        'txtt1
        '
        Me.txtt1.Location = New System.Drawing.Point(10, 83)
        Me.txtt1.Name = "txtt1"
        Me.txtt1.Size = New System.Drawing.Size(175, 21)
        Me.txtt1.TabIndex = 4
        '
        'txtt2
        '
        Me.txtt2.Location = New System.Drawing.Point(10, 104)
        Me.txtt2.Name = "txtt2"
        Me.txtt2.Size = New System.Drawing.Size(175, 21)
        Me.txtt2.TabIndex = 5
        '
        'lblcCompanies
        '
        Me.lblcCompanies.AutoSize = True
        Me.lblcCompanies.Location = New System.Drawing.Point(19, 16)
        Me.lblcCompanies.Name = "lblcCompanies"
        Me.lblcCompanies.Size = New System.Drawing.Size(56, 13)
        Me.lblcCompanies.TabIndex = 0
        Me.lblcCompanies.Text = "Company:"
        '
        'txtt3
        '
        Me.txtt3.Location = New System.Drawing.Point(10, 125)
        Me.txtt3.Name = "txtt3"
        Me.txtt3.Size = New System.Drawing.Size(175, 21)
        Me.txtt3.TabIndex = 6
        '
        'gbxContactInfo
        '
        Me.gbxContactInfo.BackColor = System.Drawing.Color.Silver
        Me.gbxContactInfo.Controls.Add(Me.cmbJobTitle)
        Me.gbxContactInfo.Controls.Add(Me.cmbJobGroup)
        Me.gbxContactInfo.Controls.Add(Me.cmbCity)
        Me.gbxContactInfo.Controls.Add(Me.lblJobGroup)
        Me.gbxContactInfo.Controls.Add(Me.lblJobTitle)
        Me.gbxContactInfo.Controls.Add(Me.btnAddJobtitle)
        Me.gbxContactInfo.Controls.Add(Me.btnAddCity)
        Me.gbxContactInfo.Controls.Add(Me.btnAddJobGroup)
        Me.gbxContactInfo.Controls.Add(Me.lblCity)
        Me.gbxContactInfo.Location = New System.Drawing.Point(15, 103)
        Me.gbxContactInfo.Name = "gbxContactInfo"
        Me.gbxContactInfo.Size = New System.Drawing.Size(450, 5)
        Me.gbxContactInfo.TabIndex = 6
        Me.gbxContactInfo.TabStop = False
        '
        'cmbJobTitle
        '
        Me.cmbJobTitle.FormattingEnabled = True
        Me.cmbJobTitle.Items.AddRange(New Object() {"خصوصی", "دولتی", "نیمه خصوصی", "سایر"})
        Me.cmbJobTitle.Location = New System.Drawing.Point(76, 73)
        Me.cmbJobTitle.Name = "cmbJobTitle"
        Me.cmbJobTitle.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cmbJobTitle.Size = New System.Drawing.Size(153, 21)
        Me.cmbJobTitle.TabIndex = 5
        Me.cmbJobTitle.Visible = False
        '
        'cmbJobGroup
        '
        Me.cmbJobGroup.FormattingEnabled = True
        Me.cmbJobGroup.Items.AddRange(New Object() {"خصوصی", "دولتی", "نیمه خصوصی", "سایر"})
        Me.cmbJobGroup.Location = New System.Drawing.Point(76, 19)
        Me.cmbJobGroup.Name = "cmbJobGroup"
        Me.cmbJobGroup.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cmbJobGroup.Size = New System.Drawing.Size(154, 21)
        Me.cmbJobGroup.TabIndex = 2
        Me.cmbJobGroup.Visible = False
        '
        'cmbCity
        '
        Me.cmbCity.FormattingEnabled = True
        Me.cmbCity.Items.AddRange(New Object() {"خصوصی", "دولتی", "نیمه خصوصی", "سایر"})
        Me.cmbCity.Location = New System.Drawing.Point(88, 46)
        Me.cmbCity.Name = "cmbCity"
        Me.cmbCity.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cmbCity.Size = New System.Drawing.Size(150, 21)
        Me.cmbCity.TabIndex = 4
        Me.cmbCity.Visible = False
        '
        'lblJobGroup
        '
        Me.lblJobGroup.AutoSize = True
        Me.lblJobGroup.Location = New System.Drawing.Point(4, 54)
        Me.lblJobGroup.Name = "lblJobGroup"
        Me.lblJobGroup.Size = New System.Drawing.Size(60, 13)
        Me.lblJobGroup.TabIndex = 3
        Me.lblJobGroup.Text = "Job Group:"
        Me.lblJobGroup.Visible = False
        '
        'lblJobTitle
        '
        Me.lblJobTitle.AutoSize = True
        Me.lblJobTitle.Location = New System.Drawing.Point(17, 27)
        Me.lblJobTitle.Name = "lblJobTitle"
        Me.lblJobTitle.Size = New System.Drawing.Size(49, 13)
        Me.lblJobTitle.TabIndex = 0
        Me.lblJobTitle.Text = "Job title:"
        Me.lblJobTitle.Visible = False
        '
        'btnAddJobtitle
        '
        Me.btnAddJobtitle.Location = New System.Drawing.Point(86, 117)
        Me.btnAddJobtitle.Name = "btnAddJobtitle"
        Me.btnAddJobtitle.Size = New System.Drawing.Size(30, 23)
        Me.btnAddJobtitle.TabIndex = 7
        Me.btnAddJobtitle.Text = "..."
        Me.btnAddJobtitle.UseVisualStyleBackColor = True
        Me.btnAddJobtitle.Visible = False
        '
        'btnAddCity
        '
        Me.btnAddCity.Location = New System.Drawing.Point(121, 143)
        Me.btnAddCity.Name = "btnAddCity"
        Me.btnAddCity.Size = New System.Drawing.Size(30, 23)
        Me.btnAddCity.TabIndex = 8
        Me.btnAddCity.Text = "..."
        Me.btnAddCity.UseVisualStyleBackColor = True
        Me.btnAddCity.Visible = False
        '
        'btnAddJobGroup
        '
        Me.btnAddJobGroup.Location = New System.Drawing.Point(133, 100)
        Me.btnAddJobGroup.Name = "btnAddJobGroup"
        Me.btnAddJobGroup.Size = New System.Drawing.Size(30, 23)
        Me.btnAddJobGroup.TabIndex = 6
        Me.btnAddJobGroup.Text = "..."
        Me.btnAddJobGroup.UseVisualStyleBackColor = True
        Me.btnAddJobGroup.Visible = False
        '
        'lblCity
        '
        Me.lblCity.AutoSize = True
        Me.lblCity.Location = New System.Drawing.Point(78, 27)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(30, 13)
        Me.lblCity.TabIndex = 1
        Me.lblCity.Text = "City:"
        Me.lblCity.Visible = False
        '
        'lblPFName
        '
        Me.lblPFName.AutoSize = True
        Me.lblPFName.Location = New System.Drawing.Point(19, 52)
        Me.lblPFName.Name = "lblPFName"
        Me.lblPFName.Size = New System.Drawing.Size(62, 13)
        Me.lblPFName.TabIndex = 2
        Me.lblPFName.Text = "First Name:"
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(7, 19)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(29, 13)
        Me.lblFax.TabIndex = 0
        Me.lblFax.Text = "Fax:"
        '
        'rbCompany
        '
        Me.rbCompany.AutoSize = True
        Me.rbCompany.Location = New System.Drawing.Point(270, 65)
        Me.rbCompany.Name = "rbCompany"
        Me.rbCompany.Size = New System.Drawing.Size(70, 17)
        Me.rbCompany.TabIndex = 27
        Me.rbCompany.Text = "&Company"
        Me.rbCompany.UseVisualStyleBackColor = True
        '
        'rbPerson
        '
        Me.rbPerson.AutoSize = True
        Me.rbPerson.Checked = True
        Me.rbPerson.Location = New System.Drawing.Point(358, 65)
        Me.rbPerson.Name = "rbPerson"
        Me.rbPerson.Size = New System.Drawing.Size(58, 17)
        Me.rbPerson.TabIndex = 26
        Me.rbPerson.TabStop = True
        Me.rbPerson.Text = "&Person"
        Me.rbPerson.UseVisualStyleBackColor = True
        '
        'txtchNote
        '
        Me.txtchNote.Location = New System.Drawing.Point(217, 285)
        Me.txtchNote.Multiline = True
        Me.txtchNote.Name = "txtchNote"
        Me.txtchNote.Size = New System.Drawing.Size(232, 48)
        Me.txtchNote.TabIndex = 18
        '
        'txtchAddress
        '
        Me.txtchAddress.Location = New System.Drawing.Point(217, 224)
        Me.txtchAddress.Multiline = True
        Me.txtchAddress.Name = "txtchAddress"
        Me.txtchAddress.Size = New System.Drawing.Size(229, 43)
        Me.txtchAddress.TabIndex = 16
        '
        'txtchPostalcode
        '
        Me.txtchPostalcode.Location = New System.Drawing.Point(293, 181)
        Me.txtchPostalcode.Name = "txtchPostalcode"
        Me.txtchPostalcode.Size = New System.Drawing.Size(153, 21)
        Me.txtchPostalcode.TabIndex = 14
        '
        'txtchWebPage
        '
        Me.txtchWebPage.Location = New System.Drawing.Point(293, 154)
        Me.txtchWebPage.Name = "txtchWebPage"
        Me.txtchWebPage.Size = New System.Drawing.Size(153, 21)
        Me.txtchWebPage.TabIndex = 12
        '
        'txtchE_Mail
        '
        Me.txtchE_Mail.Location = New System.Drawing.Point(293, 122)
        Me.txtchE_Mail.Name = "txtchE_Mail"
        Me.txtchE_Mail.Size = New System.Drawing.Size(153, 21)
        Me.txtchE_Mail.TabIndex = 10
        '
        'txtchpfName
        '
        Me.txtchpfName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtchpfName.Location = New System.Drawing.Point(90, 49)
        Me.txtchpfName.Name = "txtchpfName"
        Me.txtchpfName.Size = New System.Drawing.Size(153, 21)
        Me.txtchpfName.TabIndex = 3
        '
        'lblPostalCode
        '
        Me.lblPostalCode.AutoSize = True
        Me.lblPostalCode.Location = New System.Drawing.Point(215, 184)
        Me.lblPostalCode.Name = "lblPostalCode"
        Me.lblPostalCode.Size = New System.Drawing.Size(68, 13)
        Me.lblPostalCode.TabIndex = 13
        Me.lblPostalCode.Text = "Postal Code:"
        '
        'txtchName
        '
        Me.txtchName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.txtchName.Location = New System.Drawing.Point(90, 76)
        Me.txtchName.Name = "txtchName"
        Me.txtchName.Size = New System.Drawing.Size(153, 21)
        Me.txtchName.TabIndex = 5
        '
        'btnRefreshCompanies
        '
        Me.btnRefreshCompanies.BackgroundImage = CType(resources.GetObject("btnRefreshCompanies.BackgroundImage"), System.Drawing.Image)
        Me.btnRefreshCompanies.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnRefreshCompanies.Location = New System.Drawing.Point(249, 12)
        Me.btnRefreshCompanies.Name = "btnRefreshCompanies"
        Me.btnRefreshCompanies.Size = New System.Drawing.Size(81, 28)
        Me.btnRefreshCompanies.TabIndex = 24
        Me.btnRefreshCompanies.Text = "&Refresh"
        Me.btnRefreshCompanies.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRefreshCompanies.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRefreshCompanies.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.BackgroundImage = CType(resources.GetObject("btnEdit.BackgroundImage"), System.Drawing.Image)
        Me.btnEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnEdit.Location = New System.Drawing.Point(336, 12)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(80, 27)
        Me.btnEdit.TabIndex = 25
        Me.btnEdit.Text = "Edit it!"
        Me.btnEdit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.btnRefreshCompanies)
        Me.Panel1.Controls.Add(Me.picWait)
        Me.Panel1.Controls.Add(Me.lblqInfo)
        Me.Panel1.Controls.Add(Me.lblcDate)
        Me.Panel1.Controls.Add(Me.lblcProducer)
        Me.Panel1.Controls.Add(Me.lblDate)
        Me.Panel1.Controls.Add(Me.lblProducer)
        Me.Panel1.Controls.Add(Me.cmbCompanies)
        Me.Panel1.Controls.Add(Me.lblcCompanies)
        Me.Panel1.Controls.Add(Me.gbxContactInfo)
        Me.Panel1.Controls.Add(Me.lblPFName)
        Me.Panel1.Controls.Add(Me.rbCompany)
        Me.Panel1.Controls.Add(Me.rbPerson)
        Me.Panel1.Controls.Add(Me.txtchNote)
        Me.Panel1.Controls.Add(Me.txtchAddress)
        Me.Panel1.Controls.Add(Me.txtchPostalcode)
        Me.Panel1.Controls.Add(Me.txtchWebPage)
        Me.Panel1.Controls.Add(Me.txtchE_Mail)
        Me.Panel1.Controls.Add(Me.txtchpfName)
        Me.Panel1.Controls.Add(Me.lblPostalCode)
        Me.Panel1.Controls.Add(Me.txtchName)
        Me.Panel1.Controls.Add(Me.btnEdit)
        Me.Panel1.Controls.Add(Me.lblCompanyType)
        Me.Panel1.Controls.Add(Me.gbxPhoneNumbers)
        Me.Panel1.Controls.Add(Me.lblNote)
        Me.Panel1.Controls.Add(Me.lblAddress)
        Me.Panel1.Controls.Add(Me.lblchPostalCode)
        Me.Panel1.Controls.Add(Me.lblWeb_Page)
        Me.Panel1.Controls.Add(Me.lblE_Mail)
        Me.Panel1.Controls.Add(Me.lblName)
        Me.Panel1.Controls.Add(Me.cmbCompanyType)
        Me.Panel1.Controls.Add(Me.cmbCompanyids)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 440)
        Me.Panel1.TabIndex = 1
        '
        'lblCompanyType
        '
        Me.lblCompanyType.AutoSize = True
        Me.lblCompanyType.Location = New System.Drawing.Point(19, 52)
        Me.lblCompanyType.Name = "lblCompanyType"
        Me.lblCompanyType.Size = New System.Drawing.Size(35, 13)
        Me.lblCompanyType.TabIndex = 51
        Me.lblCompanyType.Text = "Type:"
        '
        'gbxPhoneNumbers
        '
        Me.gbxPhoneNumbers.Controls.Add(Me.lblContactInfocNumbers)
        Me.gbxPhoneNumbers.Controls.Add(Me.lblMobile)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt10)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt9)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt8)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt7)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt6)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt5)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt4)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt3)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt2)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtt1)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtchMobile)
        Me.gbxPhoneNumbers.Controls.Add(Me.txtchFax)
        Me.gbxPhoneNumbers.Controls.Add(Me.lblFax)
        Me.gbxPhoneNumbers.Location = New System.Drawing.Point(12, 119)
        Me.gbxPhoneNumbers.Name = "gbxPhoneNumbers"
        Me.gbxPhoneNumbers.Size = New System.Drawing.Size(199, 310)
        Me.gbxPhoneNumbers.TabIndex = 7
        Me.gbxPhoneNumbers.TabStop = False
        Me.gbxPhoneNumbers.Text = "PhoneNumbers"
        '
        'lblContactInfocNumbers
        '
        Me.lblContactInfocNumbers.AutoSize = True
        Me.lblContactInfocNumbers.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblContactInfocNumbers.Location = New System.Drawing.Point(7, 66)
        Me.lblContactInfocNumbers.Name = "lblContactInfocNumbers"
        Me.lblContactInfocNumbers.Size = New System.Drawing.Size(53, 13)
        Me.lblContactInfocNumbers.TabIndex = 3
        Me.lblContactInfocNumbers.Text = "Numbers:"
        '
        'lblMobile
        '
        Me.lblMobile.AutoSize = True
        Me.lblMobile.Location = New System.Drawing.Point(7, 41)
        Me.lblMobile.Name = "lblMobile"
        Me.lblMobile.Size = New System.Drawing.Size(41, 13)
        Me.lblMobile.TabIndex = 3
        Me.lblMobile.Text = "Mobile:"
        '
        'txtt10
        '
        Me.txtt10.Location = New System.Drawing.Point(10, 272)
        Me.txtt10.Name = "txtt10"
        Me.txtt10.Size = New System.Drawing.Size(175, 21)
        Me.txtt10.TabIndex = 13
        '
        'txtt9
        '
        Me.txtt9.Location = New System.Drawing.Point(10, 251)
        Me.txtt9.Name = "txtt9"
        Me.txtt9.Size = New System.Drawing.Size(175, 21)
        Me.txtt9.TabIndex = 12
        '
        'txtt8
        '
        Me.txtt8.Location = New System.Drawing.Point(10, 230)
        Me.txtt8.Name = "txtt8"
        Me.txtt8.Size = New System.Drawing.Size(175, 21)
        Me.txtt8.TabIndex = 11
        '
        'txtt7
        '
        Me.txtt7.Location = New System.Drawing.Point(10, 209)
        Me.txtt7.Name = "txtt7"
        Me.txtt7.Size = New System.Drawing.Size(175, 21)
        Me.txtt7.TabIndex = 10
        '
        'txtt6
        '
        Me.txtt6.Location = New System.Drawing.Point(10, 188)
        Me.txtt6.Name = "txtt6"
        Me.txtt6.Size = New System.Drawing.Size(175, 21)
        Me.txtt6.TabIndex = 9
        '
        'txtt5
        '
        Me.txtt5.Location = New System.Drawing.Point(10, 167)
        Me.txtt5.Name = "txtt5"
        Me.txtt5.Size = New System.Drawing.Size(175, 21)
        Me.txtt5.TabIndex = 8
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Location = New System.Drawing.Point(215, 267)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(34, 13)
        Me.lblNote.TabIndex = 17
        Me.lblNote.Text = "Note:"
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(215, 205)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(50, 13)
        Me.lblAddress.TabIndex = 15
        Me.lblAddress.Text = "Address:"
        '
        'lblchPostalCode
        '
        Me.lblchPostalCode.AutoSize = True
        Me.lblchPostalCode.Location = New System.Drawing.Point(281, 130)
        Me.lblchPostalCode.Name = "lblchPostalCode"
        Me.lblchPostalCode.Size = New System.Drawing.Size(0, 13)
        Me.lblchPostalCode.TabIndex = 9
        '
        'lblWeb_Page
        '
        Me.lblWeb_Page.AutoSize = True
        Me.lblWeb_Page.Location = New System.Drawing.Point(215, 157)
        Me.lblWeb_Page.Name = "lblWeb_Page"
        Me.lblWeb_Page.Size = New System.Drawing.Size(60, 13)
        Me.lblWeb_Page.TabIndex = 11
        Me.lblWeb_Page.Text = "Web Page:"
        '
        'lblE_Mail
        '
        Me.lblE_Mail.AutoSize = True
        Me.lblE_Mail.Location = New System.Drawing.Point(215, 125)
        Me.lblE_Mail.Name = "lblE_Mail"
        Me.lblE_Mail.Size = New System.Drawing.Size(39, 13)
        Me.lblE_Mail.TabIndex = 8
        Me.lblE_Mail.Text = "E-Mail:"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(19, 79)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 4
        Me.lblName.Text = "Name:"
        '
        'cmbCompanyType
        '
        Me.cmbCompanyType.FormattingEnabled = True
        Me.cmbCompanyType.Items.AddRange(New Object() {"خصوصی", "دولتی", "نیمه خصوصی", "سایر"})
        Me.cmbCompanyType.Location = New System.Drawing.Point(90, 49)
        Me.cmbCompanyType.Name = "cmbCompanyType"
        Me.cmbCompanyType.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cmbCompanyType.Size = New System.Drawing.Size(153, 21)
        Me.cmbCompanyType.TabIndex = 3
        '
        'cmbCompanyids
        '
        Me.cmbCompanyids.FormattingEnabled = True
        Me.cmbCompanyids.Location = New System.Drawing.Point(62, -244)
        Me.cmbCompanyids.Name = "cmbCompanyids"
        Me.cmbCompanyids.Size = New System.Drawing.Size(10, 21)
        Me.cmbCompanyids.TabIndex = 62
        Me.cmbCompanyids.Visible = False
        '
        'AddPhoneBookUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Name = "AddPhoneBookUC"
        Me.Size = New System.Drawing.Size(464, 440)
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxContactInfo.ResumeLayout(False)
        Me.gbxContactInfo.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.gbxPhoneNumbers.ResumeLayout(False)
        Me.gbxPhoneNumbers.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents bwLoad As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtt4 As System.Windows.Forms.TextBox
    Friend WithEvents picWait As System.Windows.Forms.PictureBox
    Friend WithEvents txtchMobile As System.Windows.Forms.TextBox
    Friend WithEvents lblqInfo As System.Windows.Forms.Label
    Friend WithEvents lblcDate As System.Windows.Forms.Label
    Friend WithEvents lblcProducer As System.Windows.Forms.Label
    Friend WithEvents txtchFax As System.Windows.Forms.TextBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblProducer As System.Windows.Forms.Label
    Friend WithEvents cmbCompanies As System.Windows.Forms.ComboBox
    Friend WithEvents txtt1 As System.Windows.Forms.TextBox
    Friend WithEvents txtt2 As System.Windows.Forms.TextBox
    Friend WithEvents lblcCompanies As System.Windows.Forms.Label
    Friend WithEvents txtt3 As System.Windows.Forms.TextBox
    Friend WithEvents gbxContactInfo As System.Windows.Forms.GroupBox
    Friend WithEvents cmbJobTitle As System.Windows.Forms.ComboBox
    Friend WithEvents cmbJobGroup As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCity As System.Windows.Forms.ComboBox
    Friend WithEvents lblJobGroup As System.Windows.Forms.Label
    Friend WithEvents lblJobTitle As System.Windows.Forms.Label
    Friend WithEvents btnAddJobtitle As System.Windows.Forms.Button
    Friend WithEvents btnAddCity As System.Windows.Forms.Button
    Friend WithEvents btnAddJobGroup As System.Windows.Forms.Button
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents lblPFName As System.Windows.Forms.Label
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents rbCompany As System.Windows.Forms.RadioButton
    Friend WithEvents rbPerson As System.Windows.Forms.RadioButton
    Friend WithEvents txtchNote As System.Windows.Forms.TextBox
    Friend WithEvents txtchAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtchPostalcode As System.Windows.Forms.TextBox
    Friend WithEvents txtchWebPage As System.Windows.Forms.TextBox
    Friend WithEvents txtchE_Mail As System.Windows.Forms.TextBox
    Friend WithEvents txtchpfName As System.Windows.Forms.TextBox
    Friend WithEvents lblPostalCode As System.Windows.Forms.Label
    Friend WithEvents txtchName As System.Windows.Forms.TextBox
    Friend WithEvents btnRefreshCompanies As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblCompanyType As System.Windows.Forms.Label
    Friend WithEvents gbxPhoneNumbers As System.Windows.Forms.GroupBox
    Friend WithEvents lblContactInfocNumbers As System.Windows.Forms.Label
    Friend WithEvents lblMobile As System.Windows.Forms.Label
    Friend WithEvents txtt10 As System.Windows.Forms.TextBox
    Friend WithEvents txtt9 As System.Windows.Forms.TextBox
    Friend WithEvents txtt8 As System.Windows.Forms.TextBox
    Friend WithEvents txtt7 As System.Windows.Forms.TextBox
    Friend WithEvents txtt6 As System.Windows.Forms.TextBox
    Friend WithEvents txtt5 As System.Windows.Forms.TextBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents lblchPostalCode As System.Windows.Forms.Label
    Friend WithEvents lblWeb_Page As System.Windows.Forms.Label
    Friend WithEvents lblE_Mail As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents cmbCompanyType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCompanyids As System.Windows.Forms.ComboBox
End Class
