<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccountMng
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccountMng))
        Me.tableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.dGViewTotalAccount = New System.Windows.Forms.DataGridView()
        Me.ColImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.ColVID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCPName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCPID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColQuarantine = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColTotalAcount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.historyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComputeAgainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.bbtnSearch = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCleare = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TxtBoxMinVal = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chBoxTasfeh = New System.Windows.Forms.CheckBox()
        Me.chBoxBedehkar = New System.Windows.Forms.CheckBox()
        Me.chBoxBestankar = New System.Windows.Forms.CheckBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tableLayoutPanel3.SuspendLayout()
        CType(Me.dGViewTotalAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'tableLayoutPanel3
        '
        Me.tableLayoutPanel3.ColumnCount = 3
        Me.tableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel3.Controls.Add(Me.dGViewTotalAccount, 1, 3)
        Me.tableLayoutPanel3.Controls.Add(Me.TableLayoutPanel1, 1, 1)
        Me.tableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.tableLayoutPanel3.Name = "tableLayoutPanel3"
        Me.tableLayoutPanel3.RowCount = 5
        Me.tableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.tableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tableLayoutPanel3.Size = New System.Drawing.Size(1012, 666)
        Me.tableLayoutPanel3.TabIndex = 6
        '
        'dGViewTotalAccount
        '
        Me.dGViewTotalAccount.AllowUserToAddRows = False
        Me.dGViewTotalAccount.AllowUserToDeleteRows = False
        Me.dGViewTotalAccount.BackgroundColor = System.Drawing.Color.LightSteelBlue
        Me.dGViewTotalAccount.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dGViewTotalAccount.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColImage, Me.ColVID, Me.ColID, Me.ColCPName, Me.ColCPID, Me.ColQuarantine, Me.ColTotalAcount})
        Me.dGViewTotalAccount.ContextMenuStrip = Me.ContextMenuStrip1
        Me.dGViewTotalAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dGViewTotalAccount.Location = New System.Drawing.Point(18, 122)
        Me.dGViewTotalAccount.Name = "dGViewTotalAccount"
        Me.dGViewTotalAccount.RowHeadersVisible = False
        Me.dGViewTotalAccount.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dGViewTotalAccount.Size = New System.Drawing.Size(976, 526)
        Me.dGViewTotalAccount.TabIndex = 0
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
        'ColCPName
        '
        Me.ColCPName.HeaderText = "نام شخص یا شرکت"
        Me.ColCPName.Name = "ColCPName"
        Me.ColCPName.ReadOnly = True
        Me.ColCPName.Width = 250
        '
        'ColCPID
        '
        Me.ColCPID.HeaderText = "CompanyPersonID"
        Me.ColCPID.Name = "ColCPID"
        Me.ColCPID.ReadOnly = True
        Me.ColCPID.Visible = False
        Me.ColCPID.Width = 50
        '
        'ColQuarantine
        '
        Me.ColQuarantine.HeaderText = "مالکیت مشتری"
        Me.ColQuarantine.Name = "ColQuarantine"
        Me.ColQuarantine.ReadOnly = True
        Me.ColQuarantine.Width = 200
        '
        'ColTotalAcount
        '
        Me.ColTotalAcount.HeaderText = "حساب کل / ریال"
        Me.ColTotalAcount.Name = "ColTotalAcount"
        Me.ColTotalAcount.ReadOnly = True
        Me.ColTotalAcount.Width = 200
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(22, 22)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.historyToolStripMenuItem, Me.ComputeAgainToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(159, 82)
        '
        'historyToolStripMenuItem
        '
        Me.historyToolStripMenuItem.Image = My.Resources.Resources.brick_edit
        Me.historyToolStripMenuItem.Name = "historyToolStripMenuItem"
        Me.historyToolStripMenuItem.Size = New System.Drawing.Size(158, 28)
        Me.historyToolStripMenuItem.Text = "جزئیات حساب"
        '
        'ComputeAgainToolStripMenuItem
        '
        Me.ComputeAgainToolStripMenuItem.Image = My.Resources.Resources.arrow_refresh
        Me.ComputeAgainToolStripMenuItem.Name = "ComputeAgainToolStripMenuItem"
        Me.ComputeAgainToolStripMenuItem.Size = New System.Drawing.Size(158, 28)
        Me.ComputeAgainToolStripMenuItem.Text = "محاسبه دوباره"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 9
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 61.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 89.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 215.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 87.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 129.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 7, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel6, 8, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(18, 18)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(976, 80)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.bbtnSearch)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(132, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(81, 74)
        Me.Panel4.TabIndex = 3
        '
        'bbtnSearch
        '
        Me.bbtnSearch.Image = CType(resources.GetObject("bbtnSearch.Image"), System.Drawing.Image)
        Me.bbtnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bbtnSearch.Location = New System.Drawing.Point(8, 29)
        Me.bbtnSearch.Name = "bbtnSearch"
        Me.bbtnSearch.Size = New System.Drawing.Size(66, 23)
        Me.bbtnSearch.TabIndex = 3
        Me.bbtnSearch.Text = "جستجو"
        Me.bbtnSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bbtnSearch.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCleare)
        Me.Panel1.Location = New System.Drawing.Point(830, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(82, 74)
        Me.Panel1.TabIndex = 0
        '
        'btnCleare
        '
        Me.btnCleare.Image = My.Resources.Resources.arrow_switch
        Me.btnCleare.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCleare.Location = New System.Drawing.Point(9, 25)
        Me.btnCleare.Name = "btnCleare"
        Me.btnCleare.Size = New System.Drawing.Size(66, 23)
        Me.btnCleare.TabIndex = 5
        Me.btnCleare.Text = "بازسازی"
        Me.btnCleare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCleare.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TxtBoxMinVal)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(549, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(209, 74)
        Me.Panel2.TabIndex = 1
        '
        'TxtBoxMinVal
        '
        Me.TxtBoxMinVal.Location = New System.Drawing.Point(25, 29)
        Me.TxtBoxMinVal.Name = "TxtBoxMinVal"
        Me.TxtBoxMinVal.Size = New System.Drawing.Size(60, 21)
        Me.TxtBoxMinVal.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(91, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "کمترین مقدار به ریال"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chBoxTasfeh)
        Me.Panel3.Controls.Add(Me.chBoxBedehkar)
        Me.Panel3.Controls.Add(Me.chBoxBestankar)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(284, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(194, 74)
        Me.Panel3.TabIndex = 2
        '
        'chBoxTasfeh
        '
        Me.chBoxTasfeh.AutoSize = True
        Me.chBoxTasfeh.Location = New System.Drawing.Point(46, 3)
        Me.chBoxTasfeh.Name = "chBoxTasfeh"
        Me.chBoxTasfeh.Size = New System.Drawing.Size(126, 17)
        Me.chBoxTasfeh.TabIndex = 6
        Me.chBoxTasfeh.Text = "نمایش تصفیه شده ها"
        Me.chBoxTasfeh.UseVisualStyleBackColor = True
        '
        'chBoxBedehkar
        '
        Me.chBoxBedehkar.AutoSize = True
        Me.chBoxBedehkar.Location = New System.Drawing.Point(73, 30)
        Me.chBoxBedehkar.Name = "chBoxBedehkar"
        Me.chBoxBedehkar.Size = New System.Drawing.Size(99, 17)
        Me.chBoxBedehkar.TabIndex = 7
        Me.chBoxBedehkar.Text = "نمایش بدهکاران"
        Me.chBoxBedehkar.UseVisualStyleBackColor = True
        '
        'chBoxBestankar
        '
        Me.chBoxBestankar.AutoSize = True
        Me.chBoxBestankar.Location = New System.Drawing.Point(65, 57)
        Me.chBoxBestankar.Name = "chBoxBestankar"
        Me.chBoxBestankar.Size = New System.Drawing.Size(107, 17)
        Me.chBoxBestankar.TabIndex = 8
        Me.chBoxBestankar.Text = "نمایش بستانکاران"
        Me.chBoxBestankar.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.txtSearch)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(3, 3)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(123, 74)
        Me.Panel6.TabIndex = 5
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(3, 29)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(116, 21)
        Me.txtSearch.TabIndex = 4
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Negative.ico")
        Me.ImageList1.Images.SetKeyName(1, "Posetive.ico")
        Me.ImageList1.Images.SetKeyName(2, "Explorer 008.ico")
        '
        'frmAccountMng
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(122, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1012, 666)
        Me.Controls.Add(Me.tableLayoutPanel3)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAccountMng"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "وضعیت حساب ها"
        Me.tableLayoutPanel3.ResumeLayout(False)
        CType(Me.dGViewTotalAccount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents dGViewTotalAccount As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Private WithEvents bbtnSearch As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents btnCleare As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TxtBoxMinVal As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents chBoxTasfeh As System.Windows.Forms.CheckBox
    Private WithEvents chBoxBedehkar As System.Windows.Forms.CheckBox
    Private WithEvents chBoxBestankar As System.Windows.Forms.CheckBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Private WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Private WithEvents historyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComputeAgainToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ColVID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCPName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCPID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColQuarantine As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColTotalAcount As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
