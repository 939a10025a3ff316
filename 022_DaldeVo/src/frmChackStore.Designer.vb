<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChackStore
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChackStore))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.FaDatePicker1 = New Atf.UI.DateTimeSelector()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtBoxComment = New System.Windows.Forms.TextBox()
        Me.LblWithoutPack = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtBoxPack = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtBoxWithoutPack = New System.Windows.Forms.TextBox()
        Me.LblPackCount = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.DGViewCheckStoreDetails = New System.Windows.Forms.DataGridView()
        Me.ColID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColLoginName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCountWithoutPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColECountWithoutPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCountPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColECountPack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1.SuspendLayout
        Me.TableLayoutPanel2.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.Panel1.SuspendLayout
        CType(Me.DGViewCheckStoreDetails,System.ComponentModel.ISupportInitialize).BeginInit
        Me.ContextMenuStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DGViewCheckStoreDetails, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 202!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(822, 587)
        Me.TableLayoutPanel1.TabIndex = 20
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85!))
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(23, 23)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(776, 196)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.FaDatePicker1)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.TxtBoxComment)
        Me.Panel2.Controls.Add(Me.LblWithoutPack)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.TxtBoxPack)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.txtBoxWithoutPack)
        Me.Panel2.Controls.Add(Me.LblPackCount)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(685, 190)
        Me.Panel2.TabIndex = 1
        '
        'FaDatePicker1
        '
        Me.FaDatePicker1.Location = New System.Drawing.Point(6, 136)
        Me.FaDatePicker1.Name = "FaDatePicker1"
        Me.FaDatePicker1.Size = New System.Drawing.Size(120, 20)
        Me.FaDatePicker1.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
        Me.Label3.Location = New System.Drawing.Point(342, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "توضیحات :"
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(3, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(171, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "مقدار موجود از محصولات خارج بسته"
        '
        'TxtBoxComment
        '
        Me.TxtBoxComment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
        Me.TxtBoxComment.Location = New System.Drawing.Point(345, 38)
        Me.TxtBoxComment.Multiline = true
        Me.TxtBoxComment.Name = "TxtBoxComment"
        Me.TxtBoxComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtBoxComment.Size = New System.Drawing.Size(322, 118)
        Me.TxtBoxComment.TabIndex = 5
        '
        'LblWithoutPack
        '
        Me.LblWithoutPack.AutoSize = true
        Me.LblWithoutPack.Location = New System.Drawing.Point(236, 12)
        Me.LblWithoutPack.Name = "LblWithoutPack"
        Me.LblWithoutPack.Size = New System.Drawing.Size(13, 13)
        Me.LblWithoutPack.TabIndex = 11
        Me.LblWithoutPack.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 172)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "جزئیات"
        '
        'TxtBoxPack
        '
        Me.TxtBoxPack.AcceptsReturn = true
        Me.TxtBoxPack.Location = New System.Drawing.Point(191, 104)
        Me.TxtBoxPack.Name = "TxtBoxPack"
        Me.TxtBoxPack.Size = New System.Drawing.Size(100, 21)
        Me.TxtBoxPack.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(3, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(148, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "تعداد بسته های شمارش شده"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(3, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "تعداد محصولات خارج بسته"
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(3, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "تعداد بسته های موجود"
        '
        'txtBoxWithoutPack
        '
        Me.txtBoxWithoutPack.AcceptsReturn = true
        Me.txtBoxWithoutPack.Location = New System.Drawing.Point(191, 40)
        Me.txtBoxWithoutPack.Name = "txtBoxWithoutPack"
        Me.txtBoxWithoutPack.Size = New System.Drawing.Size(100, 21)
        Me.txtBoxWithoutPack.TabIndex = 13
        '
        'LblPackCount
        '
        Me.LblPackCount.AutoSize = true
        Me.LblPackCount.Location = New System.Drawing.Point(236, 76)
        Me.LblPackCount.Name = "LblPackCount"
        Me.LblPackCount.Size = New System.Drawing.Size(13, 13)
        Me.LblPackCount.TabIndex = 15
        Me.LblPackCount.Text = "0"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(694, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(79, 190)
        Me.Panel1.TabIndex = 2
        '
        'btnOk
        '
        Me.btnOk.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOk.Location = New System.Drawing.Point(3, 9)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(76, 26)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "ثبت"
        Me.btnOk.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.UseVisualStyleBackColor = true
        '
        'DGViewCheckStoreDetails
        '
        Me.DGViewCheckStoreDetails.AllowUserToAddRows = false
        Me.DGViewCheckStoreDetails.BackgroundColor = System.Drawing.Color.LightSteelBlue
        Me.DGViewCheckStoreDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGViewCheckStoreDetails.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColID, Me.ColLoginName, Me.ColDate, Me.ColCountWithoutPack, Me.ColECountWithoutPack, Me.ColCountPack, Me.ColECountPack, Me.ColComment})
        Me.DGViewCheckStoreDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGViewCheckStoreDetails.Location = New System.Drawing.Point(23, 224)
        Me.DGViewCheckStoreDetails.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DGViewCheckStoreDetails.Name = "DGViewCheckStoreDetails"
        Me.DGViewCheckStoreDetails.RowHeadersVisible = false
        Me.DGViewCheckStoreDetails.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGViewCheckStoreDetails.Size = New System.Drawing.Size(776, 341)
        Me.DGViewCheckStoreDetails.TabIndex = 8
        '
        'ColID
        '
        Me.ColID.HeaderText = "شماره"
        Me.ColID.Name = "ColID"
        Me.ColID.ReadOnly = true
        Me.ColID.Width = 50
        '
        'ColLoginName
        '
        Me.ColLoginName.HeaderText = "نام انبار گردان"
        Me.ColLoginName.Name = "ColLoginName"
        Me.ColLoginName.ReadOnly = true
        Me.ColLoginName.Width = 120
        '
        'ColDate
        '
        Me.ColDate.HeaderText = "تاریخ"
        Me.ColDate.Name = "ColDate"
        Me.ColDate.ReadOnly = true
        Me.ColDate.Width = 115
        '
        'ColCountWithoutPack
        '
        Me.ColCountWithoutPack.HeaderText = "تعداد بیرون بسته شمارش شده"
        Me.ColCountWithoutPack.Name = "ColCountWithoutPack"
        Me.ColCountWithoutPack.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColCountWithoutPack.Width = 180
        '
        'ColECountWithoutPack
        '
        Me.ColECountWithoutPack.HeaderText = "تعداد بیرون بسته موجود در انبار"
        Me.ColECountWithoutPack.Name = "ColECountWithoutPack"
        Me.ColECountWithoutPack.Width = 180
        '
        'ColCountPack
        '
        Me.ColCountPack.HeaderText = "تعداد بسته های شمارش شده"
        Me.ColCountPack.Name = "ColCountPack"
        Me.ColCountPack.Width = 180
        '
        'ColECountPack
        '
        Me.ColECountPack.HeaderText = "تعداد بسته های موجود در انبار"
        Me.ColECountPack.Name = "ColECountPack"
        Me.ColECountPack.Width = 180
        '
        'ColComment
        '
        Me.ColComment.HeaderText = "توضیحات"
        Me.ColComment.Name = "ColComment"
        Me.ColComment.Width = 120
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemDelete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(98, 26)
        '
        'ToolStripMenuItemDelete
        '
        Me.ToolStripMenuItemDelete.Name = "ToolStripMenuItemDelete"
        Me.ToolStripMenuItemDelete.Size = New System.Drawing.Size(97, 22)
        Me.ToolStripMenuItemDelete.Text = "حذف"
        '
        'frmChackStore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(122,Byte),Integer), CType(CType(150,Byte),Integer), CType(CType(223,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(822, 587)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "frmChackStore"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "انبار گردانی"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TableLayoutPanel1.ResumeLayout(false)
        Me.TableLayoutPanel2.ResumeLayout(false)
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.Panel1.ResumeLayout(false)
        CType(Me.DGViewCheckStoreDetails,System.ComponentModel.ISupportInitialize).EndInit
        Me.ContextMenuStrip1.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtBoxComment As System.Windows.Forms.TextBox
    Friend WithEvents LblWithoutPack As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtBoxPack As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtBoxWithoutPack As System.Windows.Forms.TextBox
    Friend WithEvents LblPackCount As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents DGViewCheckStoreDetails As System.Windows.Forms.DataGridView
    Friend WithEvents ColID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColLoginName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCountWithoutPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColECountWithoutPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCountPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColECountPack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FaDatePicker1 As Atf.UI.DateTimeSelector
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemDelete As System.Windows.Forms.ToolStripMenuItem
End Class
