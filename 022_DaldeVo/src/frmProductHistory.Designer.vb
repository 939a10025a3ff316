<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductHistory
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProductHistory))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgViewHistory = New System.Windows.Forms.DataGridView()
        Me.ColID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColAction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColTransactType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tedadSanad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ExprSanad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCust = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColIOType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColIsPre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCountOfWithoutPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCountOfPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCountOfInPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColTotalCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDelete = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ChkBoxMotanazer = New System.Windows.Forms.CheckBox()
        Me.ChBoxProduce = New System.Windows.Forms.CheckBox()
        Me.ChkBoxCheckStore = New System.Windows.Forms.CheckBox()
        Me.ChBoxPreSell = New System.Windows.Forms.CheckBox()
        Me.ChBoxPack = New System.Windows.Forms.CheckBox()
        Me.ChBoxIO = New System.Windows.Forms.CheckBox()
        Me.ChBoxBuy = New System.Windows.Forms.CheckBox()
        Me.ChBoxSell = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblTotalCount = New System.Windows.Forms.Label()
        Me.lblTotalCountHeader = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.btnComputeHistory = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgViewHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridView1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridView3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.dgViewHistory, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 115.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(929, 475)
        Me.TableLayoutPanel1.TabIndex = 17
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9})
        Me.DataGridView1.Location = New System.Drawing.Point(912, 458)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(14, 14)
        Me.DataGridView1.TabIndex = 11
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "شماره سند خروجی"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.Width = 70
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "نوع خروجی"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.Width = 70
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "شماره سریال"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Width = 70
        '
        'DataGridView3
        '
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        Me.DataGridView3.Location = New System.Drawing.Point(742, 458)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.Size = New System.Drawing.Size(164, 14)
        Me.DataGridView3.TabIndex = 10
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "شماره سند خروجی"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Width = 70
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "نوع خروجی"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 70
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "شماره سریال"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Width = 70
        '
        'dgViewHistory
        '
        Me.dgViewHistory.AllowUserToAddRows = False
        Me.dgViewHistory.AllowUserToDeleteRows = False
        Me.dgViewHistory.BackgroundColor = System.Drawing.Color.LightSteelBlue
        Me.dgViewHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgViewHistory.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColID, Me.ColAction, Me.ColStatus, Me.ColDate, Me.ColTransactType, Me.tedadSanad, Me.ExprSanad, Me.ColCust, Me.ColIOType, Me.ColIsPre, Me.ColCount, Me.ColCountOfWithoutPack, Me.ColCountOfPack, Me.ColCountOfInPack, Me.ColTotalCount, Me.ColComment, Me.ColDelete})
        Me.dgViewHistory.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dgViewHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgViewHistory.Location = New System.Drawing.Point(23, 138)
        Me.dgViewHistory.Name = "dgViewHistory"
        Me.dgViewHistory.RowHeadersVisible = False
        Me.dgViewHistory.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgViewHistory.Size = New System.Drawing.Size(883, 314)
        Me.dgViewHistory.TabIndex = 8
        '
        'ColID
        '
        Me.ColID.HeaderText = "ردیف"
        Me.ColID.Name = "ColID"
        Me.ColID.ReadOnly = True
        Me.ColID.Width = 50
        '
        'ColAction
        '
        Me.ColAction.HeaderText = "Action"
        Me.ColAction.Name = "ColAction"
        Me.ColAction.ReadOnly = True
        Me.ColAction.Visible = False
        '
        'ColStatus
        '
        Me.ColStatus.HeaderText = "Status"
        Me.ColStatus.Name = "ColStatus"
        Me.ColStatus.ReadOnly = True
        Me.ColStatus.Visible = False
        '
        'ColDate
        '
        Me.ColDate.HeaderText = "تاریخ"
        Me.ColDate.Name = "ColDate"
        Me.ColDate.ReadOnly = True
        Me.ColDate.Width = 120
        '
        'ColTransactType
        '
        Me.ColTransactType.HeaderText = "نوع سند"
        Me.ColTransactType.Name = "ColTransactType"
        Me.ColTransactType.ReadOnly = True
        Me.ColTransactType.Width = 180
        '
        'tedadSanad
        '
        Me.tedadSanad.HeaderText = "شماره سند"
        Me.tedadSanad.Name = "tedadSanad"
        '
        'ExprSanad
        '
        Me.ExprSanad.HeaderText = "توضیحات سند"
        Me.ExprSanad.Name = "ExprSanad"
        '
        'ColCust
        '
        Me.ColCust.HeaderText = "مشتری/تحویل گیرنده/انبارگردان"
        Me.ColCust.Name = "ColCust"
        Me.ColCust.Width = 180
        '
        'ColIOType
        '
        Me.ColIOType.HeaderText = "ورودی/خروجی"
        Me.ColIOType.Name = "ColIOType"
        Me.ColIOType.ReadOnly = True
        Me.ColIOType.Width = 150
        '
        'ColIsPre
        '
        Me.ColIsPre.HeaderText = "IsPre"
        Me.ColIsPre.Name = "ColIsPre"
        Me.ColIsPre.ReadOnly = True
        Me.ColIsPre.Visible = False
        '
        'ColCount
        '
        Me.ColCount.HeaderText = "تعداد"
        Me.ColCount.Name = "ColCount"
        Me.ColCount.ReadOnly = True
        '
        'ColCountOfWithoutPack
        '
        Me.ColCountOfWithoutPack.HeaderText = "تعداد بیرون بسته"
        Me.ColCountOfWithoutPack.Name = "ColCountOfWithoutPack"
        Me.ColCountOfWithoutPack.ReadOnly = True
        Me.ColCountOfWithoutPack.Width = 115
        '
        'ColCountOfPack
        '
        Me.ColCountOfPack.HeaderText = "تعداد بسته"
        Me.ColCountOfPack.Name = "ColCountOfPack"
        Me.ColCountOfPack.ReadOnly = True
        Me.ColCountOfPack.Width = 90
        '
        'ColCountOfInPack
        '
        Me.ColCountOfInPack.HeaderText = "تعداد داخل بسته"
        Me.ColCountOfInPack.Name = "ColCountOfInPack"
        Me.ColCountOfInPack.ReadOnly = True
        Me.ColCountOfInPack.Width = 115
        '
        'ColTotalCount
        '
        Me.ColTotalCount.HeaderText = "تعداد کل"
        Me.ColTotalCount.Name = "ColTotalCount"
        Me.ColTotalCount.ReadOnly = True
        Me.ColTotalCount.Width = 80
        '
        'ColComment
        '
        Me.ColComment.HeaderText = "توضیحات"
        Me.ColComment.Name = "ColComment"
        Me.ColComment.ReadOnly = True
        '
        'ColDelete
        '
        Me.ColDelete.HeaderText = "حذف شده"
        Me.ColDelete.Name = "ColDelete"
        Me.ColDelete.ReadOnly = True
        Me.ColDelete.Width = 60
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RepToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(183, 26)
        '
        'RepToolStripMenuItem
        '
        Me.RepToolStripMenuItem.Name = "RepToolStripMenuItem"
        Me.RepToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.RepToolStripMenuItem.Text = "گزارش ورود خروج اسناد"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnComputeHistory, 2, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(23, 23)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(883, 109)
        Me.TableLayoutPanel2.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ChkBoxMotanazer)
        Me.Panel1.Controls.Add(Me.ChBoxProduce)
        Me.Panel1.Controls.Add(Me.ChkBoxCheckStore)
        Me.Panel1.Controls.Add(Me.ChBoxPreSell)
        Me.Panel1.Controls.Add(Me.ChBoxPack)
        Me.Panel1.Controls.Add(Me.ChBoxIO)
        Me.Panel1.Controls.Add(Me.ChBoxBuy)
        Me.Panel1.Controls.Add(Me.ChBoxSell)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(98, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(388, 103)
        Me.Panel1.TabIndex = 11
        '
        'ChkBoxMotanazer
        '
        Me.ChkBoxMotanazer.AutoSize = True
        Me.ChkBoxMotanazer.Location = New System.Drawing.Point(273, 42)
        Me.ChkBoxMotanazer.Name = "ChkBoxMotanazer"
        Me.ChkBoxMotanazer.Size = New System.Drawing.Size(112, 17)
        Me.ChkBoxMotanazer.TabIndex = 8
        Me.ChkBoxMotanazer.Text = "نمایش سند متناظر"
        Me.ChkBoxMotanazer.UseVisualStyleBackColor = True
        '
        'ChBoxProduce
        '
        Me.ChBoxProduce.AutoSize = True
        Me.ChBoxProduce.Location = New System.Drawing.Point(220, 69)
        Me.ChBoxProduce.Name = "ChBoxProduce"
        Me.ChBoxProduce.Size = New System.Drawing.Size(47, 17)
        Me.ChBoxProduce.TabIndex = 7
        Me.ChBoxProduce.Text = "تولید"
        Me.ChBoxProduce.UseVisualStyleBackColor = True
        '
        'ChkBoxCheckStore
        '
        Me.ChkBoxCheckStore.AutoSize = True
        Me.ChkBoxCheckStore.Location = New System.Drawing.Point(307, 16)
        Me.ChkBoxCheckStore.Name = "ChkBoxCheckStore"
        Me.ChkBoxCheckStore.Size = New System.Drawing.Size(78, 17)
        Me.ChkBoxCheckStore.TabIndex = 6
        Me.ChkBoxCheckStore.Text = "انبار گردانی"
        Me.ChkBoxCheckStore.UseVisualStyleBackColor = True
        '
        'ChBoxPreSell
        '
        Me.ChBoxPreSell.AutoSize = True
        Me.ChBoxPreSell.Location = New System.Drawing.Point(3, 66)
        Me.ChBoxPreSell.Name = "ChBoxPreSell"
        Me.ChBoxPreSell.Size = New System.Drawing.Size(107, 17)
        Me.ChBoxPreSell.TabIndex = 4
        Me.ChBoxPreSell.Text = "پیش فاکتور فروش"
        Me.ChBoxPreSell.UseVisualStyleBackColor = True
        '
        'ChBoxPack
        '
        Me.ChBoxPack.AutoSize = True
        Me.ChBoxPack.Location = New System.Drawing.Point(142, 43)
        Me.ChBoxPack.Name = "ChBoxPack"
        Me.ChBoxPack.Size = New System.Drawing.Size(125, 17)
        Me.ChBoxPack.TabIndex = 3
        Me.ChBoxPack.Text = "بسته بندی/بازگشایی"
        Me.ChBoxPack.UseVisualStyleBackColor = True
        '
        'ChBoxIO
        '
        Me.ChBoxIO.AutoSize = True
        Me.ChBoxIO.Location = New System.Drawing.Point(170, 16)
        Me.ChBoxIO.Name = "ChBoxIO"
        Me.ChBoxIO.Size = New System.Drawing.Size(97, 17)
        Me.ChBoxIO.TabIndex = 2
        Me.ChBoxIO.Text = "سند ورود/خروج"
        Me.ChBoxIO.UseVisualStyleBackColor = True
        '
        'ChBoxBuy
        '
        Me.ChBoxBuy.AutoSize = True
        Me.ChBoxBuy.Location = New System.Drawing.Point(34, 41)
        Me.ChBoxBuy.Name = "ChBoxBuy"
        Me.ChBoxBuy.Size = New System.Drawing.Size(76, 17)
        Me.ChBoxBuy.TabIndex = 1
        Me.ChBoxBuy.Text = "فاکتور خرید"
        Me.ChBoxBuy.UseVisualStyleBackColor = True
        '
        'ChBoxSell
        '
        Me.ChBoxSell.AutoSize = True
        Me.ChBoxSell.Location = New System.Drawing.Point(27, 18)
        Me.ChBoxSell.Name = "ChBoxSell"
        Me.ChBoxSell.Size = New System.Drawing.Size(83, 17)
        Me.ChBoxSell.TabIndex = 0
        Me.ChBoxSell.Text = "فاکتور فروش"
        Me.ChBoxSell.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblTotalCount)
        Me.Panel2.Controls.Add(Me.lblTotalCountHeader)
        Me.Panel2.Controls.Add(Me.label1)
        Me.Panel2.Controls.Add(Me.lblType)
        Me.Panel2.Controls.Add(Me.label3)
        Me.Panel2.Controls.Add(Me.lblName)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(492, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(388, 103)
        Me.Panel2.TabIndex = 12
        '
        'lblTotalCount
        '
        Me.lblTotalCount.AutoSize = True
        Me.lblTotalCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblTotalCount.Location = New System.Drawing.Point(84, 67)
        Me.lblTotalCount.Name = "lblTotalCount"
        Me.lblTotalCount.Size = New System.Drawing.Size(16, 16)
        Me.lblTotalCount.TabIndex = 13
        Me.lblTotalCount.Text = "0"
        '
        'lblTotalCountHeader
        '
        Me.lblTotalCountHeader.AutoSize = True
        Me.lblTotalCountHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblTotalCountHeader.Location = New System.Drawing.Point(16, 68)
        Me.lblTotalCountHeader.Name = "lblTotalCountHeader"
        Me.lblTotalCountHeader.Size = New System.Drawing.Size(62, 16)
        Me.lblTotalCountHeader.TabIndex = 12
        Me.lblTotalCountHeader.Text = "تعداد کل :"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.label1.Location = New System.Drawing.Point(16, 17)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(35, 16)
        Me.label1.TabIndex = 10
        Me.label1.Tag = ""
        Me.label1.Text = "نوع :"
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblType.Location = New System.Drawing.Point(57, 19)
        Me.lblType.Name = "lblType"
        Me.lblType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblType.Size = New System.Drawing.Size(56, 16)
        Me.lblType.TabIndex = 11
        Me.lblType.Text = "محصول"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.label3.Location = New System.Drawing.Point(16, 43)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(33, 16)
        Me.label3.TabIndex = 14
        Me.label3.Text = "نام :"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblName.Location = New System.Drawing.Point(57, 44)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(56, 16)
        Me.lblName.TabIndex = 15
        Me.lblName.Text = "محصول"
        '
        'btnComputeHistory
        '
        Me.btnComputeHistory.Image = CType(resources.GetObject("btnComputeHistory.Image"), System.Drawing.Image)
        Me.btnComputeHistory.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnComputeHistory.Location = New System.Drawing.Point(19, 3)
        Me.btnComputeHistory.Name = "btnComputeHistory"
        Me.btnComputeHistory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnComputeHistory.Size = New System.Drawing.Size(73, 23)
        Me.btnComputeHistory.TabIndex = 9
        Me.btnComputeHistory.Text = "Refresh"
        Me.btnComputeHistory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnComputeHistory.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Acdsee 010.ico")
        Me.ImageList1.Images.SetKeyName(1, "NotDelete.ico")
        '
        'frmProductHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(929, 475)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmProductHistory"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "جزئیات"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgViewHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnComputeHistory As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ChBoxProduce As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBoxCheckStore As System.Windows.Forms.CheckBox
    Friend WithEvents ChBoxPreSell As System.Windows.Forms.CheckBox
    Friend WithEvents ChBoxPack As System.Windows.Forms.CheckBox
    Friend WithEvents ChBoxIO As System.Windows.Forms.CheckBox
    Friend WithEvents ChBoxBuy As System.Windows.Forms.CheckBox
    Friend WithEvents ChBoxSell As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents lblTotalCount As System.Windows.Forms.Label
    Private WithEvents lblTotalCountHeader As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents lblType As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents dgViewHistory As System.Windows.Forms.DataGridView
    Friend WithEvents ColID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColAction As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColTransactType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tedadSanad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ExprSanad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCust As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColIOType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColIsPre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCountOfWithoutPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCountOfPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCountOfInPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColTotalCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDelete As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ChkBoxMotanazer As System.Windows.Forms.CheckBox
End Class
