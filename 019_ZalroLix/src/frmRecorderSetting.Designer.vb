<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecorderSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRecorderSetting))
        Me.lblcFlashTime = New System.Windows.Forms.Label()
        Me.lblcStateClearTimeOut = New System.Windows.Forms.Label()
        Me.lblcNumberClearTimeOut = New System.Windows.Forms.Label()
        Me.lblcCidTimeOut = New System.Windows.Forms.Label()
        Me.nudFlashTime = New System.Windows.Forms.NumericUpDown()
        Me.nudStateClearTimeOut = New System.Windows.Forms.NumericUpDown()
        Me.nudNumberClearTimeOut = New System.Windows.Forms.NumericUpDown()
        Me.nudCidTimeOut = New System.Windows.Forms.NumericUpDown()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.picDriverMonitoring = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbDriverMonitoring = New System.Windows.Forms.ComboBox()
        Me.cmbOfflineDetection = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudMaxRecordTime = New System.Windows.Forms.NumericUpDown()
        Me.picFlashTime = New System.Windows.Forms.PictureBox()
        Me.picStateClear = New System.Windows.Forms.PictureBox()
        Me.picNumberClear = New System.Windows.Forms.PictureBox()
        Me.picCidTimeOut = New System.Windows.Forms.PictureBox()
        Me.picMaxRecordTime = New System.Windows.Forms.PictureBox()
        Me.picOfflineDetection = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbStereoRecoring = New System.Windows.Forms.ComboBox()
        Me.nudResetMSP = New System.Windows.Forms.NumericUpDown()
        Me.nudRealighnTime = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.picResetMSPTime = New System.Windows.Forms.PictureBox()
        Me.picReAlighnTime = New System.Windows.Forms.PictureBox()
        Me.picStereo = New System.Windows.Forms.PictureBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.nudRingPatternCount = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.picRingPatternCount = New System.Windows.Forms.PictureBox()
        CType(Me.nudFlashTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStateClearTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNumberClearTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCidTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.picDriverMonitoring, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMaxRecordTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFlashTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStateClear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNumberClear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCidTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMaxRecordTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOfflineDetection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudResetMSP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRealighnTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picResetMSPTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picReAlighnTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStereo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRingPatternCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRingPatternCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblcFlashTime
        '
        Me.lblcFlashTime.AutoSize = True
        Me.lblcFlashTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcFlashTime.Location = New System.Drawing.Point(3, 0)
        Me.lblcFlashTime.Name = "lblcFlashTime"
        Me.lblcFlashTime.Size = New System.Drawing.Size(121, 30)
        Me.lblcFlashTime.TabIndex = 0
        Me.lblcFlashTime.Text = "Flash Time:"
        Me.lblcFlashTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblcStateClearTimeOut
        '
        Me.lblcStateClearTimeOut.AutoSize = True
        Me.lblcStateClearTimeOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcStateClearTimeOut.Location = New System.Drawing.Point(3, 30)
        Me.lblcStateClearTimeOut.Name = "lblcStateClearTimeOut"
        Me.lblcStateClearTimeOut.Size = New System.Drawing.Size(121, 30)
        Me.lblcStateClearTimeOut.TabIndex = 3
        Me.lblcStateClearTimeOut.Text = "State Clear Time Out:"
        Me.lblcStateClearTimeOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblcNumberClearTimeOut
        '
        Me.lblcNumberClearTimeOut.AutoSize = True
        Me.lblcNumberClearTimeOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcNumberClearTimeOut.Location = New System.Drawing.Point(3, 60)
        Me.lblcNumberClearTimeOut.Name = "lblcNumberClearTimeOut"
        Me.lblcNumberClearTimeOut.Size = New System.Drawing.Size(121, 30)
        Me.lblcNumberClearTimeOut.TabIndex = 6
        Me.lblcNumberClearTimeOut.Text = "Number Clear Time Out:"
        Me.lblcNumberClearTimeOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblcCidTimeOut
        '
        Me.lblcCidTimeOut.AutoSize = True
        Me.lblcCidTimeOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblcCidTimeOut.Location = New System.Drawing.Point(3, 90)
        Me.lblcCidTimeOut.Name = "lblcCidTimeOut"
        Me.lblcCidTimeOut.Size = New System.Drawing.Size(121, 30)
        Me.lblcCidTimeOut.TabIndex = 9
        Me.lblcCidTimeOut.Text = "Cid Time Out:"
        Me.lblcCidTimeOut.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudFlashTime
        '
        Me.nudFlashTime.Location = New System.Drawing.Point(130, 3)
        Me.nudFlashTime.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudFlashTime.Name = "nudFlashTime"
        Me.nudFlashTime.Size = New System.Drawing.Size(60, 20)
        Me.nudFlashTime.TabIndex = 1
        '
        'nudStateClearTimeOut
        '
        Me.nudStateClearTimeOut.Location = New System.Drawing.Point(130, 33)
        Me.nudStateClearTimeOut.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudStateClearTimeOut.Name = "nudStateClearTimeOut"
        Me.nudStateClearTimeOut.Size = New System.Drawing.Size(60, 20)
        Me.nudStateClearTimeOut.TabIndex = 4
        '
        'nudNumberClearTimeOut
        '
        Me.nudNumberClearTimeOut.Location = New System.Drawing.Point(130, 63)
        Me.nudNumberClearTimeOut.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudNumberClearTimeOut.Name = "nudNumberClearTimeOut"
        Me.nudNumberClearTimeOut.Size = New System.Drawing.Size(60, 20)
        Me.nudNumberClearTimeOut.TabIndex = 7
        '
        'nudCidTimeOut
        '
        Me.nudCidTimeOut.Location = New System.Drawing.Point(130, 93)
        Me.nudCidTimeOut.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudCidTimeOut.Name = "nudCidTimeOut"
        Me.nudCidTimeOut.Size = New System.Drawing.Size(60, 20)
        Me.nudCidTimeOut.TabIndex = 10
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(6, 321)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(71, 23)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnDefault
        '
        Me.btnDefault.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDefault.Location = New System.Drawing.Point(90, 321)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(71, 23)
        Me.btnDefault.TabIndex = 2
        Me.btnDefault.Text = "Default"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(267, 320)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(71, 23)
        Me.btnApply.TabIndex = 0
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(187, 320)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(203, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 30)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "[MilliSecodn(s)]"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(203, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 30)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "[MilliSecodn(s)]"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(203, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 30)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "[MilliSecodn(s)]"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(203, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 30)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "[Secodn(s)]"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 127.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 73.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 94.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.picDriverMonitoring, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbDriverMonitoring, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbOfflineDetection, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcFlashTime, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcStateClearTimeOut, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcNumberClearTimeOut, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblcCidTimeOut, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.nudFlashTime, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.nudStateClearTimeOut, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.nudNumberClearTimeOut, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.nudCidTimeOut, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.nudMaxRecordTime, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.picFlashTime, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.picStateClear, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.picNumberClear, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.picCidTimeOut, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.picMaxRecordTime, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.picOfflineDetection, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbStereoRecoring, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.nudResetMSP, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.nudRealighnTime, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label14, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label16, 2, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.picResetMSPTime, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.picReAlighnTime, 3, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.picStereo, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label18, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.nudRingPatternCount, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 2, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.picRingPatternCount, 3, 10)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 12
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(339, 317)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'picDriverMonitoring
        '
        Me.picDriverMonitoring.Location = New System.Drawing.Point(297, 179)
        Me.picDriverMonitoring.Name = "picDriverMonitoring"
        Me.picDriverMonitoring.Size = New System.Drawing.Size(34, 20)
        Me.picDriverMonitoring.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDriverMonitoring.TabIndex = 13
        Me.picDriverMonitoring.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(203, 176)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 28)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "[State]"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 176)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Driver Monitoring:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbDriverMonitoring
        '
        Me.cmbDriverMonitoring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDriverMonitoring.FormattingEnabled = True
        Me.cmbDriverMonitoring.Items.AddRange(New Object() {"No", "Yes"})
        Me.cmbDriverMonitoring.Location = New System.Drawing.Point(130, 179)
        Me.cmbDriverMonitoring.Name = "cmbDriverMonitoring"
        Me.cmbDriverMonitoring.Size = New System.Drawing.Size(67, 21)
        Me.cmbDriverMonitoring.TabIndex = 9
        '
        'cmbOfflineDetection
        '
        Me.cmbOfflineDetection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOfflineDetection.FormattingEnabled = True
        Me.cmbOfflineDetection.Items.AddRange(New Object() {"No", "Yes"})
        Me.cmbOfflineDetection.Location = New System.Drawing.Point(130, 153)
        Me.cmbOfflineDetection.Name = "cmbOfflineDetection"
        Me.cmbOfflineDetection.Size = New System.Drawing.Size(67, 21)
        Me.cmbOfflineDetection.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(3, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(121, 26)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Offline Detection:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(203, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 30)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "[Second(s)]"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 30)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Max Record Time:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudMaxRecordTime
        '
        Me.nudMaxRecordTime.Location = New System.Drawing.Point(130, 123)
        Me.nudMaxRecordTime.Maximum = New Decimal(New Integer() {-1486618625, 232830643, 0, 0})
        Me.nudMaxRecordTime.Name = "nudMaxRecordTime"
        Me.nudMaxRecordTime.Size = New System.Drawing.Size(60, 20)
        Me.nudMaxRecordTime.TabIndex = 13
        '
        'picFlashTime
        '
        Me.picFlashTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFlashTime.Location = New System.Drawing.Point(297, 3)
        Me.picFlashTime.Name = "picFlashTime"
        Me.picFlashTime.Size = New System.Drawing.Size(34, 24)
        Me.picFlashTime.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFlashTime.TabIndex = 7
        Me.picFlashTime.TabStop = False
        '
        'picStateClear
        '
        Me.picStateClear.Location = New System.Drawing.Point(297, 33)
        Me.picStateClear.Name = "picStateClear"
        Me.picStateClear.Size = New System.Drawing.Size(34, 24)
        Me.picStateClear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picStateClear.TabIndex = 8
        Me.picStateClear.TabStop = False
        '
        'picNumberClear
        '
        Me.picNumberClear.Location = New System.Drawing.Point(297, 63)
        Me.picNumberClear.Name = "picNumberClear"
        Me.picNumberClear.Size = New System.Drawing.Size(34, 24)
        Me.picNumberClear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picNumberClear.TabIndex = 9
        Me.picNumberClear.TabStop = False
        '
        'picCidTimeOut
        '
        Me.picCidTimeOut.Location = New System.Drawing.Point(297, 93)
        Me.picCidTimeOut.Name = "picCidTimeOut"
        Me.picCidTimeOut.Size = New System.Drawing.Size(34, 24)
        Me.picCidTimeOut.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picCidTimeOut.TabIndex = 10
        Me.picCidTimeOut.TabStop = False
        '
        'picMaxRecordTime
        '
        Me.picMaxRecordTime.Location = New System.Drawing.Point(297, 123)
        Me.picMaxRecordTime.Name = "picMaxRecordTime"
        Me.picMaxRecordTime.Size = New System.Drawing.Size(34, 24)
        Me.picMaxRecordTime.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picMaxRecordTime.TabIndex = 11
        Me.picMaxRecordTime.TabStop = False
        '
        'picOfflineDetection
        '
        Me.picOfflineDetection.Location = New System.Drawing.Point(297, 153)
        Me.picOfflineDetection.Name = "picOfflineDetection"
        Me.picOfflineDetection.Size = New System.Drawing.Size(34, 20)
        Me.picOfflineDetection.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picOfflineDetection.TabIndex = 12
        Me.picOfflineDetection.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(203, 150)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 26)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "[State]"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.Location = New System.Drawing.Point(3, 204)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(121, 30)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "ResetMSP Time:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.Location = New System.Drawing.Point(3, 234)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(121, 26)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "ReAlighn Time:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.Location = New System.Drawing.Point(3, 260)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(121, 25)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "Stereo:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbStereoRecoring
        '
        Me.cmbStereoRecoring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStereoRecoring.FormattingEnabled = True
        Me.cmbStereoRecoring.Items.AddRange(New Object() {"No", "Yes"})
        Me.cmbStereoRecoring.Location = New System.Drawing.Point(130, 263)
        Me.cmbStereoRecoring.Name = "cmbStereoRecoring"
        Me.cmbStereoRecoring.Size = New System.Drawing.Size(67, 21)
        Me.cmbStereoRecoring.TabIndex = 9
        '
        'nudResetMSP
        '
        Me.nudResetMSP.Location = New System.Drawing.Point(130, 207)
        Me.nudResetMSP.Maximum = New Decimal(New Integer() {-1486618625, 232830643, 0, 0})
        Me.nudResetMSP.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudResetMSP.Name = "nudResetMSP"
        Me.nudResetMSP.Size = New System.Drawing.Size(60, 20)
        Me.nudResetMSP.TabIndex = 13
        '
        'nudRealighnTime
        '
        Me.nudRealighnTime.Location = New System.Drawing.Point(130, 237)
        Me.nudRealighnTime.Maximum = New Decimal(New Integer() {-1486618625, 232830643, 0, 0})
        Me.nudRealighnTime.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nudRealighnTime.Name = "nudRealighnTime"
        Me.nudRealighnTime.Size = New System.Drawing.Size(60, 20)
        Me.nudRealighnTime.TabIndex = 13
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.Location = New System.Drawing.Point(203, 204)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 30)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "[Second(s)]"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Location = New System.Drawing.Point(203, 234)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 26)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "[Second(s)]"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.Location = New System.Drawing.Point(203, 260)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 25)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "[State]"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picResetMSPTime
        '
        Me.picResetMSPTime.Location = New System.Drawing.Point(297, 207)
        Me.picResetMSPTime.Name = "picResetMSPTime"
        Me.picResetMSPTime.Size = New System.Drawing.Size(34, 20)
        Me.picResetMSPTime.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picResetMSPTime.TabIndex = 13
        Me.picResetMSPTime.TabStop = False
        '
        'picReAlighnTime
        '
        Me.picReAlighnTime.Location = New System.Drawing.Point(297, 237)
        Me.picReAlighnTime.Name = "picReAlighnTime"
        Me.picReAlighnTime.Size = New System.Drawing.Size(34, 20)
        Me.picReAlighnTime.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picReAlighnTime.TabIndex = 13
        Me.picReAlighnTime.TabStop = False
        '
        'picStereo
        '
        Me.picStereo.Location = New System.Drawing.Point(297, 263)
        Me.picStereo.Name = "picStereo"
        Me.picStereo.Size = New System.Drawing.Size(34, 19)
        Me.picStereo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picStereo.TabIndex = 13
        Me.picStereo.TabStop = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.Location = New System.Drawing.Point(3, 285)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(121, 25)
        Me.Label18.TabIndex = 19
        Me.Label18.Text = "Ring Pattern Count"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudRingPatternCount
        '
        Me.nudRingPatternCount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudRingPatternCount.Location = New System.Drawing.Point(130, 288)
        Me.nudRingPatternCount.Maximum = New Decimal(New Integer() {-1486618625, 232830643, 0, 0})
        Me.nudRingPatternCount.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nudRingPatternCount.Name = "nudRingPatternCount"
        Me.nudRingPatternCount.Size = New System.Drawing.Size(67, 20)
        Me.nudRingPatternCount.TabIndex = 13
        Me.nudRingPatternCount.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.Location = New System.Drawing.Point(203, 285)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 25)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "[Rings pattern]"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picRingPatternCount
        '
        Me.picRingPatternCount.Location = New System.Drawing.Point(297, 288)
        Me.picRingPatternCount.Name = "picRingPatternCount"
        Me.picRingPatternCount.Size = New System.Drawing.Size(34, 19)
        Me.picRingPatternCount.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picRingPatternCount.TabIndex = 13
        Me.picRingPatternCount.TabStop = False
        '
        'frmRecorderSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(345, 356)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmRecorderSetting"
        Me.Text = "frmRecorderSetting"
        CType(Me.nudFlashTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStateClearTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNumberClearTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCidTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.picDriverMonitoring, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMaxRecordTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFlashTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStateClear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNumberClear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCidTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMaxRecordTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOfflineDetection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudResetMSP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRealighnTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picResetMSPTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picReAlighnTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStereo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRingPatternCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRingPatternCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblcFlashTime As System.Windows.Forms.Label
    Friend WithEvents lblcStateClearTimeOut As System.Windows.Forms.Label
    Friend WithEvents lblcNumberClearTimeOut As System.Windows.Forms.Label
    Friend WithEvents lblcCidTimeOut As System.Windows.Forms.Label
    Friend WithEvents nudFlashTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudStateClearTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudNumberClearTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCidTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudMaxRecordTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents picFlashTime As System.Windows.Forms.PictureBox
    Friend WithEvents picStateClear As System.Windows.Forms.PictureBox
    Friend WithEvents picNumberClear As System.Windows.Forms.PictureBox
    Friend WithEvents picCidTimeOut As System.Windows.Forms.PictureBox
    Friend WithEvents picMaxRecordTime As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbOfflineDetection As System.Windows.Forms.ComboBox
    Friend WithEvents picOfflineDetection As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbDriverMonitoring As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents picDriverMonitoring As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbStereoRecoring As System.Windows.Forms.ComboBox
    Friend WithEvents nudResetMSP As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudRealighnTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents picResetMSPTime As System.Windows.Forms.PictureBox
    Friend WithEvents picReAlighnTime As System.Windows.Forms.PictureBox
    Friend WithEvents picStereo As System.Windows.Forms.PictureBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents nudRingPatternCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents picRingPatternCount As System.Windows.Forms.PictureBox
End Class
