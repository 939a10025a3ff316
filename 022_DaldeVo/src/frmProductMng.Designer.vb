<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductMng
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProductMng))
        Me.tableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnCleare = New System.Windows.Forms.Button()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.bbtnSearch = New System.Windows.Forms.Button()
        Me.ChBoxComponent = New System.Windows.Forms.CheckBox()
        Me.ChBoxProduct = New System.Windows.Forms.CheckBox()
        Me.tableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.dGViewTotalProduct = New System.Windows.Forms.DataGridView()
        Me.ColImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ColVID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColStuffName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColStuffID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCountOFWithoutPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCountOfPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCountOfTotalInPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColTotalCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColLastCheckStore = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.historyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComputeAgainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckStoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSNsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tableLayoutPanel1.SuspendLayout()
        Me.tableLayoutPanel2.SuspendLayout()
        Me.tableLayoutPanel3.SuspendLayout()
        CType(Me.dGViewTotalProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tableLayoutPanel1
        '
        Me.tableLayoutPanel1.ColumnCount = 1
        Me.tableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableLayoutPanel1.Controls.Add(Me.tableLayoutPanel2, 0, 0)
        Me.tableLayoutPanel1.Controls.Add(Me.tableLayoutPanel3, 0, 1)
        Me.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.tableLayoutPanel1.Name = "tableLayoutPanel1"
        Me.tableLayoutPanel1.RowCount = 2
        Me.tableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 51.0!))
        Me.tableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableLayoutPanel1.Size = New System.Drawing.Size(992, 693)
        Me.tableLayoutPanel1.TabIndex = 5
        '
        'tableLayoutPanel2
        '
        Me.tableLayoutPanel2.ColumnCount = 10
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 73.0!))
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 73.0!))
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 135.0!))
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 135.0!))
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 73.0!))
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 111.0!))
        Me.tableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 17.0!))
        Me.tableLayoutPanel2.Controls.Add(Me.btnStart, 1, 1)
        Me.tableLayoutPanel2.Controls.Add(Me.btnCleare, 2, 1)
        Me.tableLayoutPanel2.Controls.Add(Me.txtSearch, 8, 1)
        Me.tableLayoutPanel2.Controls.Add(Me.bbtnSearch, 7, 1)
        Me.tableLayoutPanel2.Controls.Add(Me.ChBoxComponent, 4, 1)
        Me.tableLayoutPanel2.Controls.Add(Me.ChBoxProduct, 5, 1)
        Me.tableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.tableLayoutPanel2.Name = "tableLayoutPanel2"
        Me.tableLayoutPanel2.RowCount = 2
        Me.tableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableLayoutPanel2.Size = New System.Drawing.Size(986, 45)
        Me.tableLayoutPanel2.TabIndex = 3
        '
        'btnStart
        '
        Me.btnStart.Image = CType(resources.GetObject("btnStart.Image"), System.Drawing.Image)
        Me.btnStart.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStart.Location = New System.Drawing.Point(901, 18)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(67, 23)
        Me.btnStart.TabIndex = 0
        Me.btnStart.Text = "بازیابی"
        Me.btnStart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnCleare
        '
        Me.btnCleare.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCleare.Location = New System.Drawing.Point(828, 18)
        Me.btnCleare.Name = "btnCleare"
        Me.btnCleare.Size = New System.Drawing.Size(67, 23)
        Me.btnCleare.TabIndex = 5
        Me.btnCleare.Text = "بازسازی"
        Me.btnCleare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCleare.UseVisualStyleBackColor = True
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(20, 18)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(105, 21)
        Me.txtSearch.TabIndex = 4
        '
        'bbtnSearch
        '
        Me.bbtnSearch.Image = CType(resources.GetObject("bbtnSearch.Image"), System.Drawing.Image)
        Me.bbtnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bbtnSearch.Location = New System.Drawing.Point(131, 18)
        Me.bbtnSearch.Name = "bbtnSearch"
        Me.bbtnSearch.Size = New System.Drawing.Size(67, 23)
        Me.bbtnSearch.TabIndex = 3
        Me.bbtnSearch.Text = "جستجو"
        Me.bbtnSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bbtnSearch.UseVisualStyleBackColor = True
        '
        'ChBoxComponent
        '
        Me.ChBoxComponent.AutoSize = True
        Me.ChBoxComponent.Location = New System.Drawing.Point(555, 18)
        Me.ChBoxComponent.Name = "ChBoxComponent"
        Me.ChBoxComponent.Size = New System.Drawing.Size(90, 17)
        Me.ChBoxComponent.TabIndex = 6
        Me.ChBoxComponent.Text = "نمایش قطعات"
        Me.ChBoxComponent.UseVisualStyleBackColor = True
        '
        'ChBoxProduct
        '
        Me.ChBoxProduct.AutoSize = True
        Me.ChBoxProduct.Location = New System.Drawing.Point(408, 18)
        Me.ChBoxProduct.Name = "ChBoxProduct"
        Me.ChBoxProduct.Size = New System.Drawing.Size(102, 17)
        Me.ChBoxProduct.TabIndex = 7
        Me.ChBoxProduct.Text = "نمایش محصولات"
        Me.ChBoxProduct.UseVisualStyleBackColor = True
        '
        'tableLayoutPanel3
        '
        Me.tableLayoutPanel3.ColumnCount = 3
        Me.tableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel3.Controls.Add(Me.dGViewTotalProduct, 1, 1)
        Me.tableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableLayoutPanel3.Location = New System.Drawing.Point(3, 54)
        Me.tableLayoutPanel3.Name = "tableLayoutPanel3"
        Me.tableLayoutPanel3.RowCount = 3
        Me.tableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel3.Size = New System.Drawing.Size(986, 636)
        Me.tableLayoutPanel3.TabIndex = 4
        '
        'dGViewTotalProduct
        '
        Me.dGViewTotalProduct.AllowUserToAddRows = False
        Me.dGViewTotalProduct.AllowUserToDeleteRows = False
        Me.dGViewTotalProduct.BackgroundColor = System.Drawing.Color.LightSteelBlue
        Me.dGViewTotalProduct.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dGViewTotalProduct.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColImage, Me.ColVID, Me.ColID, Me.ColStuffName, Me.ColStuffID, Me.ColCountOFWithoutPack, Me.ColCountOfPack, Me.ColCountOfTotalInPack, Me.ColTotalCount, Me.ColComment, Me.ColLastCheckStore})
        Me.dGViewTotalProduct.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dGViewTotalProduct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dGViewTotalProduct.Location = New System.Drawing.Point(18, 18)
        Me.dGViewTotalProduct.Name = "dGViewTotalProduct"
        Me.dGViewTotalProduct.RowHeadersVisible = False
        Me.dGViewTotalProduct.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dGViewTotalProduct.Size = New System.Drawing.Size(950, 600)
        Me.dGViewTotalProduct.TabIndex = 0
        '
        'ColImage
        '
        Me.ColImage.HeaderText = ""
        Me.ColImage.Name = "ColImage"
        Me.ColImage.ReadOnly = True
        Me.ColImage.Width = 50
        '
        'ColVID
        '
        Me.ColVID.HeaderText = "شماره"
        Me.ColVID.Name = "ColVID"
        Me.ColVID.ReadOnly = True
        Me.ColVID.Width = 50
        '
        'ColID
        '
        Me.ColID.HeaderText = "Real ID "
        Me.ColID.Name = "ColID"
        Me.ColID.ReadOnly = True
        Me.ColID.Visible = False
        Me.ColID.Width = 50
        '
        'ColStuffName
        '
        Me.ColStuffName.HeaderText = "نام"
        Me.ColStuffName.Name = "ColStuffName"
        Me.ColStuffName.ReadOnly = True
        '
        'ColStuffID
        '
        Me.ColStuffID.HeaderText = "Stuff ID"
        Me.ColStuffID.Name = "ColStuffID"
        Me.ColStuffID.ReadOnly = True
        Me.ColStuffID.Visible = False
        Me.ColStuffID.Width = 50
        '
        'ColCountOFWithoutPack
        '
        Me.ColCountOFWithoutPack.HeaderText = "تعداد بیرون بسته"
        Me.ColCountOFWithoutPack.Name = "ColCountOFWithoutPack"
        Me.ColCountOFWithoutPack.ReadOnly = True
        Me.ColCountOFWithoutPack.Width = 150
        '
        'ColCountOfPack
        '
        Me.ColCountOfPack.HeaderText = "تعداد بسته ها"
        Me.ColCountOfPack.Name = "ColCountOfPack"
        Me.ColCountOfPack.ReadOnly = True
        Me.ColCountOfPack.Width = 150
        '
        'ColCountOfTotalInPack
        '
        Me.ColCountOfTotalInPack.HeaderText = "تعداد درون بسته ها"
        Me.ColCountOfTotalInPack.Name = "ColCountOfTotalInPack"
        Me.ColCountOfTotalInPack.ReadOnly = True
        Me.ColCountOfTotalInPack.Width = 150
        '
        'ColTotalCount
        '
        Me.ColTotalCount.HeaderText = "تعداد کل"
        Me.ColTotalCount.Name = "ColTotalCount"
        Me.ColTotalCount.ReadOnly = True
        Me.ColTotalCount.Width = 150
        '
        'ColComment
        '
        Me.ColComment.HeaderText = "توضیحات"
        Me.ColComment.Name = "ColComment"
        Me.ColComment.ReadOnly = True
        '
        'ColLastCheckStore
        '
        Me.ColLastCheckStore.HeaderText = "آخرین انبارگردانی"
        Me.ColLastCheckStore.Name = "ColLastCheckStore"
        Me.ColLastCheckStore.Width = 120
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(22, 22)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.historyToolStripMenuItem, Me.ComputeAgainToolStripMenuItem, Me.CheckStoreToolStripMenuItem, Me.ShowSNsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(224, 114)
        '
        'historyToolStripMenuItem
        '
        Me.historyToolStripMenuItem.Name = "historyToolStripMenuItem"
        Me.historyToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.historyToolStripMenuItem.Text = "جزئیات"
        '
        'ComputeAgainToolStripMenuItem
        '
        Me.ComputeAgainToolStripMenuItem.Name = "ComputeAgainToolStripMenuItem"
        Me.ComputeAgainToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ComputeAgainToolStripMenuItem.Text = "محاسبه دوباره"
        '
        'CheckStoreToolStripMenuItem
        '
        Me.CheckStoreToolStripMenuItem.Name = "CheckStoreToolStripMenuItem"
        Me.CheckStoreToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.CheckStoreToolStripMenuItem.Text = "انبار گردانی"
        '
        'ShowSNsToolStripMenuItem
        '
        Me.ShowSNsToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ShowSNsToolStripMenuItem.Name = "ShowSNsToolStripMenuItem"
        Me.ShowSNsToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ShowSNsToolStripMenuItem.Text = "نمایش سریال های موجود در انبار"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Shell32 013.ico")
        Me.ImageList1.Images.SetKeyName(1, "Packager 001.ico")
        '
        'frmProductMng
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(992, 693)
        Me.Controls.Add(Me.tableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmProductMng"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "وضعیت محصولات"
        Me.tableLayoutPanel1.ResumeLayout(False)
        Me.tableLayoutPanel2.ResumeLayout(False)
        Me.tableLayoutPanel2.PerformLayout()
        Me.tableLayoutPanel3.ResumeLayout(False)
        CType(Me.dGViewTotalProduct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents btnStart As System.Windows.Forms.Button
    Private WithEvents btnCleare As System.Windows.Forms.Button
    Private WithEvents txtSearch As System.Windows.Forms.TextBox
    Private WithEvents bbtnSearch As System.Windows.Forms.Button
    Friend WithEvents ChBoxComponent As System.Windows.Forms.CheckBox
    Friend WithEvents ChBoxProduct As System.Windows.Forms.CheckBox
    Private WithEvents tableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dGViewTotalProduct As System.Windows.Forms.DataGridView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private WithEvents historyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComputeAgainToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckStoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSNsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ColVID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColStuffName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColStuffID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCountOFWithoutPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCountOfPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCountOfTotalInPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColTotalCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColLastCheckStore As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
