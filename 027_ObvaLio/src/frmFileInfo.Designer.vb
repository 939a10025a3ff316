<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileInfo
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
        Me.tcMain = New System.Windows.Forms.TabControl()
        Me.tbFileInfo = New System.Windows.Forms.TabPage()
        Me.tbAdvanced = New System.Windows.Forms.TabPage()
        Me.tbContactInfo = New System.Windows.Forms.TabPage()
        Me.tbPlayedLogs = New System.Windows.Forms.TabPage()
        Me.tlpFileInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpAdvanced = New System.Windows.Forms.TableLayoutPanel()
        Me.tblFaxPropeties = New System.Windows.Forms.TableLayoutPanel()
        Me.lblcservername = New System.Windows.Forms.Label()
        Me.lblservername = New System.Windows.Forms.Label()
        Me.lblcCardID = New System.Windows.Forms.Label()
        Me.lblCardID = New System.Windows.Forms.Label()
        Me.lblcChannelID = New System.Windows.Forms.Label()
        Me.lblChannelID = New System.Windows.Forms.Label()
        Me.lblcChannelName = New System.Windows.Forms.Label()
        Me.lblChannelName = New System.Windows.Forms.Label()
        Me.lblcCallType = New System.Windows.Forms.Label()
        Me.lblCallType = New System.Windows.Forms.Label()
        Me.lblcCid = New System.Windows.Forms.Label()
        Me.lblCid = New System.Windows.Forms.Label()
        Me.lblcCidType = New System.Windows.Forms.Label()
        Me.lblCidType = New System.Windows.Forms.Label()
        Me.lblcDialledNumber = New System.Windows.Forms.Label()
        Me.lblDialledNumber = New System.Windows.Forms.Label()
        Me.lblcDuration = New System.Windows.Forms.Label()
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.lblcRingCount = New System.Windows.Forms.Label()
        Me.lblRingCount = New System.Windows.Forms.Label()
        Me.lblcGSaveDate = New System.Windows.Forms.Label()
        Me.lblGSaveDate = New System.Windows.Forms.Label()
        Me.lblcPSaveDate = New System.Windows.Forms.Label()
        Me.lblPSaveDate = New System.Windows.Forms.Label()
        Me.lblcSaveTime = New System.Windows.Forms.Label()
        Me.lblSaveTime = New System.Windows.Forms.Label()
        Me.lblcFileFormat = New System.Windows.Forms.Label()
        Me.lblFileFormat = New System.Windows.Forms.Label()
        Me.lblcSavePath = New System.Windows.Forms.Label()
        Me.lblSavePath = New System.Windows.Forms.Label()
        Me.lblcStartSavemode = New System.Windows.Forms.Label()
        Me.lblStartSavemode = New System.Windows.Forms.Label()
        Me.lblcEndSaveMode = New System.Windows.Forms.Label()
        Me.lblEndSaveMode = New System.Windows.Forms.Label()
        Me.lblcSubscriber = New System.Windows.Forms.Label()
        Me.lblSubscriber = New System.Windows.Forms.Label()
        Me.lblcCallCenterSubscriber = New System.Windows.Forms.Label()
        Me.lblCallCenterSubscriber = New System.Windows.Forms.Label()
        Me.lblcSWCall = New System.Windows.Forms.Label()
        Me.lblSWCall = New System.Windows.Forms.Label()
        Me.lblcSWCid = New System.Windows.Forms.Label()
        Me.lblSWCid = New System.Windows.Forms.Label()
        Me.lblcPBXCall = New System.Windows.Forms.Label()
        Me.lblPBXCall = New System.Windows.Forms.Label()
        Me.lblcPBXCid = New System.Windows.Forms.Label()
        Me.lblPBXCid = New System.Windows.Forms.Label()
        Me.lblcPulseNumber = New System.Windows.Forms.Label()
        Me.lblPulseNumber = New System.Windows.Forms.Label()
        Me.lblcRefrence = New System.Windows.Forms.Label()
        Me.lblRefrence = New System.Windows.Forms.Label()
        Me.lblcIsProcessed = New System.Windows.Forms.Label()
        Me.lblIsProcessed = New System.Windows.Forms.Label()
        Me.lblcPageNo = New System.Windows.Forms.Label()
        Me.lblPageNo = New System.Windows.Forms.Label()
        Me.lblcDescription = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblcComment = New System.Windows.Forms.Label()
        Me.txtcComment = New System.Windows.Forms.TextBox()
        Me.btnCommentchange = New System.Windows.Forms.Button()
        Me.pnlFax = New System.Windows.Forms.Panel()
        Me.lblNotFax = New System.Windows.Forms.Label()
        Me.lblFaxProperties = New System.Windows.Forms.Label()
        Me.picFax = New System.Windows.Forms.PictureBox()
        Me.AddPhoneBookUC1 = New ObvaLio.AddPhoneBookUC()
        Me.dgvPlayedLogs = New System.Windows.Forms.DataGridView()
        Me.SuspendLayout()
        '
        'tcMain
        '
        Me.tcMain.Controls.Add(Me.tbFileInfo)
        Me.tcMain.Controls.Add(Me.tbAdvanced)
        Me.tcMain.Controls.Add(Me.tbContactInfo)
        Me.tcMain.Controls.Add(Me.tbPlayedLogs)
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.TabIndex = 0
        '
        'tbFileInfo
        '
        Me.tbFileInfo.Controls.Add(Me.btnCommentchange)
        Me.tbFileInfo.Controls.Add(Me.txtcComment)
        Me.tbFileInfo.Controls.Add(Me.lblcComment)
        Me.tbFileInfo.Controls.Add(Me.tlpFileInfo)
        Me.tbFileInfo.Name = "tbFileInfo"
        Me.tbFileInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tbFileInfo.Text = "File info"
        Me.tbFileInfo.UseVisualStyleBackColor = True
        '
        'tbAdvanced
        '
        Me.tbAdvanced.Controls.Add(Me.pnlFax)
        Me.tbAdvanced.Controls.Add(Me.tlpAdvanced)
        Me.tbAdvanced.Name = "tbAdvanced"
        Me.tbAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tbAdvanced.Text = "Advanced"
        Me.tbAdvanced.UseVisualStyleBackColor = True
        '
        'tbContactInfo
        '
        Me.tbContactInfo.Controls.Add(Me.AddPhoneBookUC1)
        Me.tbContactInfo.Name = "tbContactInfo"
        Me.tbContactInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tbContactInfo.Text = "Contact"
        Me.tbContactInfo.UseVisualStyleBackColor = True
        '
        'tbPlayedLogs
        '
        Me.tbPlayedLogs.Controls.Add(Me.dgvPlayedLogs)
        Me.tbPlayedLogs.Name = "tbPlayedLogs"
        Me.tbPlayedLogs.Padding = New System.Windows.Forms.Padding(3)
        Me.tbPlayedLogs.Text = "Played logs"
        Me.tbPlayedLogs.UseVisualStyleBackColor = True
        '
        'tlpFileInfo
        '
        Me.tlpFileInfo.AutoSize = True
        Me.tlpFileInfo.ColumnCount = 2
        Me.tlpFileInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpFileInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFileInfo.Controls.Add(Me.lblcservername, 0, 0)
        Me.tlpFileInfo.Controls.Add(Me.lblservername, 1, 0)
        Me.tlpFileInfo.Controls.Add(Me.lblcCardID, 0, 1)
        Me.tlpFileInfo.Controls.Add(Me.lblCardID, 1, 1)
        Me.tlpFileInfo.Controls.Add(Me.lblcChannelID, 0, 2)
        Me.tlpFileInfo.Controls.Add(Me.lblChannelID, 1, 2)
        Me.tlpFileInfo.Controls.Add(Me.lblcChannelName, 0, 3)
        Me.tlpFileInfo.Controls.Add(Me.lblChannelName, 1, 3)
        Me.tlpFileInfo.Controls.Add(Me.lblcCallType, 0, 4)
        Me.tlpFileInfo.Controls.Add(Me.lblCallType, 1, 4)
        Me.tlpFileInfo.Controls.Add(Me.lblcCid, 0, 5)
        Me.tlpFileInfo.Controls.Add(Me.lblCid, 1, 5)
        Me.tlpFileInfo.Controls.Add(Me.lblcCidType, 0, 6)
        Me.tlpFileInfo.Controls.Add(Me.lblCidType, 1, 6)
        Me.tlpFileInfo.Controls.Add(Me.lblcDialledNumber, 0, 7)
        Me.tlpFileInfo.Controls.Add(Me.lblDialledNumber, 1, 7)
        Me.tlpFileInfo.Controls.Add(Me.lblcDuration, 0, 8)
        Me.tlpFileInfo.Controls.Add(Me.lblDuration, 1, 8)
        Me.tlpFileInfo.Controls.Add(Me.lblcRingCount, 0, 9)
        Me.tlpFileInfo.Controls.Add(Me.lblRingCount, 1, 9)
        Me.tlpFileInfo.Controls.Add(Me.lblcGSaveDate, 0, 10)
        Me.tlpFileInfo.Controls.Add(Me.lblGSaveDate, 1, 10)
        Me.tlpFileInfo.Controls.Add(Me.lblcPSaveDate, 0, 11)
        Me.tlpFileInfo.Controls.Add(Me.lblPSaveDate, 1, 11)
        Me.tlpFileInfo.Controls.Add(Me.lblcSaveTime, 0, 12)
        Me.tlpFileInfo.Controls.Add(Me.lblSaveTime, 1, 12)
        Me.tlpFileInfo.Controls.Add(Me.lblcFileFormat, 0, 13)
        Me.tlpFileInfo.Controls.Add(Me.lblFileFormat, 1, 13)
        Me.tlpFileInfo.Controls.Add(Me.lblcSavePath, 0, 14)
        Me.tlpFileInfo.Controls.Add(Me.lblSavePath, 1, 14)
        Me.tlpFileInfo.Controls.Add(Me.lblcStartSavemode, 0, 15)
        Me.tlpFileInfo.Controls.Add(Me.lblStartSavemode, 1, 15)
        Me.tlpFileInfo.Controls.Add(Me.lblcEndSaveMode, 0, 16)
        Me.tlpFileInfo.Controls.Add(Me.lblEndSaveMode, 1, 16)
        Me.tlpFileInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpFileInfo.Name = "tlpFileInfo"
        Me.tlpFileInfo.RowCount = 17
        '
        'lblcservername
        '
        Me.lblcservername.AutoSize = True
        Me.lblcservername.Name = "lblcservername"
        Me.lblcservername.Text = "Server"
        '
        'lblservername
        '
        Me.lblservername.AutoSize = True
        Me.lblservername.Name = "lblservername"
        '
        'lblcCardID
        '
        Me.lblcCardID.AutoSize = True
        Me.lblcCardID.Name = "lblcCardID"
        Me.lblcCardID.Text = "Card"
        '
        'lblCardID
        '
        Me.lblCardID.AutoSize = True
        Me.lblCardID.Name = "lblCardID"
        '
        'lblcChannelID
        '
        Me.lblcChannelID.AutoSize = True
        Me.lblcChannelID.Name = "lblcChannelID"
        Me.lblcChannelID.Text = "Channel"
        '
        'lblChannelID
        '
        Me.lblChannelID.AutoSize = True
        Me.lblChannelID.Name = "lblChannelID"
        '
        'lblcChannelName
        '
        Me.lblcChannelName.AutoSize = True
        Me.lblcChannelName.Name = "lblcChannelName"
        Me.lblcChannelName.Text = "Channel name"
        '
        'lblChannelName
        '
        Me.lblChannelName.AutoSize = True
        Me.lblChannelName.Name = "lblChannelName"
        '
        'lblcCallType
        '
        Me.lblcCallType.AutoSize = True
        Me.lblcCallType.Name = "lblcCallType"
        Me.lblcCallType.Text = "Call type"
        '
        'lblCallType
        '
        Me.lblCallType.AutoSize = True
        Me.lblCallType.Name = "lblCallType"
        '
        'lblcCid
        '
        Me.lblcCid.AutoSize = True
        Me.lblcCid.Name = "lblcCid"
        Me.lblcCid.Text = "Caller ID"
        '
        'lblCid
        '
        Me.lblCid.AutoSize = True
        Me.lblCid.Name = "lblCid"
        '
        'lblcCidType
        '
        Me.lblcCidType.AutoSize = True
        Me.lblcCidType.Name = "lblcCidType"
        Me.lblcCidType.Text = "Caller ID type"
        '
        'lblCidType
        '
        Me.lblCidType.AutoSize = True
        Me.lblCidType.Name = "lblCidType"
        '
        'lblcDialledNumber
        '
        Me.lblcDialledNumber.AutoSize = True
        Me.lblcDialledNumber.Name = "lblcDialledNumber"
        Me.lblcDialledNumber.Text = "Dialled number"
        '
        'lblDialledNumber
        '
        Me.lblDialledNumber.AutoSize = True
        Me.lblDialledNumber.Name = "lblDialledNumber"
        '
        'lblcDuration
        '
        Me.lblcDuration.AutoSize = True
        Me.lblcDuration.Name = "lblcDuration"
        Me.lblcDuration.Text = "Duration"
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Name = "lblDuration"
        '
        'lblcRingCount
        '
        Me.lblcRingCount.AutoSize = True
        Me.lblcRingCount.Name = "lblcRingCount"
        Me.lblcRingCount.Text = "Ring count"
        '
        'lblRingCount
        '
        Me.lblRingCount.AutoSize = True
        Me.lblRingCount.Name = "lblRingCount"
        '
        'lblcGSaveDate
        '
        Me.lblcGSaveDate.AutoSize = True
        Me.lblcGSaveDate.Name = "lblcGSaveDate"
        Me.lblcGSaveDate.Text = "Gregorian date"
        '
        'lblGSaveDate
        '
        Me.lblGSaveDate.AutoSize = True
        Me.lblGSaveDate.Name = "lblGSaveDate"
        '
        'lblcPSaveDate
        '
        Me.lblcPSaveDate.AutoSize = True
        Me.lblcPSaveDate.Name = "lblcPSaveDate"
        Me.lblcPSaveDate.Text = "Persian date"
        '
        'lblPSaveDate
        '
        Me.lblPSaveDate.AutoSize = True
        Me.lblPSaveDate.Name = "lblPSaveDate"
        '
        'lblcSaveTime
        '
        Me.lblcSaveTime.AutoSize = True
        Me.lblcSaveTime.Name = "lblcSaveTime"
        Me.lblcSaveTime.Text = "Time"
        '
        'lblSaveTime
        '
        Me.lblSaveTime.AutoSize = True
        Me.lblSaveTime.Name = "lblSaveTime"
        '
        'lblcFileFormat
        '
        Me.lblcFileFormat.AutoSize = True
        Me.lblcFileFormat.Name = "lblcFileFormat"
        Me.lblcFileFormat.Text = "File format"
        '
        'lblFileFormat
        '
        Me.lblFileFormat.AutoSize = True
        Me.lblFileFormat.Name = "lblFileFormat"
        '
        'lblcSavePath
        '
        Me.lblcSavePath.AutoSize = True
        Me.lblcSavePath.Name = "lblcSavePath"
        Me.lblcSavePath.Text = "Save path"
        '
        'lblSavePath
        '
        Me.lblSavePath.AutoSize = True
        Me.lblSavePath.Name = "lblSavePath"
        '
        'lblcStartSavemode
        '
        Me.lblcStartSavemode.AutoSize = True
        Me.lblcStartSavemode.Name = "lblcStartSavemode"
        Me.lblcStartSavemode.Text = "Start save mode"
        '
        'lblStartSavemode
        '
        Me.lblStartSavemode.AutoSize = True
        Me.lblStartSavemode.Name = "lblStartSavemode"
        '
        'lblcEndSaveMode
        '
        Me.lblcEndSaveMode.AutoSize = True
        Me.lblcEndSaveMode.Name = "lblcEndSaveMode"
        Me.lblcEndSaveMode.Text = "End save mode"
        '
        'lblEndSaveMode
        '
        Me.lblEndSaveMode.AutoSize = True
        Me.lblEndSaveMode.Name = "lblEndSaveMode"
        '
        'tlpAdvanced
        '
        Me.tlpAdvanced.AutoSize = True
        Me.tlpAdvanced.ColumnCount = 2
        Me.tlpAdvanced.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpAdvanced.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAdvanced.Controls.Add(Me.lblcSubscriber, 0, 0)
        Me.tlpAdvanced.Controls.Add(Me.lblSubscriber, 1, 0)
        Me.tlpAdvanced.Controls.Add(Me.lblcCallCenterSubscriber, 0, 1)
        Me.tlpAdvanced.Controls.Add(Me.lblCallCenterSubscriber, 1, 1)
        Me.tlpAdvanced.Controls.Add(Me.lblcSWCall, 0, 2)
        Me.tlpAdvanced.Controls.Add(Me.lblSWCall, 1, 2)
        Me.tlpAdvanced.Controls.Add(Me.lblcSWCid, 0, 3)
        Me.tlpAdvanced.Controls.Add(Me.lblSWCid, 1, 3)
        Me.tlpAdvanced.Controls.Add(Me.lblcPBXCall, 0, 4)
        Me.tlpAdvanced.Controls.Add(Me.lblPBXCall, 1, 4)
        Me.tlpAdvanced.Controls.Add(Me.lblcPBXCid, 0, 5)
        Me.tlpAdvanced.Controls.Add(Me.lblPBXCid, 1, 5)
        Me.tlpAdvanced.Controls.Add(Me.lblcPulseNumber, 0, 6)
        Me.tlpAdvanced.Controls.Add(Me.lblPulseNumber, 1, 6)
        Me.tlpAdvanced.Controls.Add(Me.lblcRefrence, 0, 7)
        Me.tlpAdvanced.Controls.Add(Me.lblRefrence, 1, 7)
        Me.tlpAdvanced.Controls.Add(Me.lblcIsProcessed, 0, 8)
        Me.tlpAdvanced.Controls.Add(Me.lblIsProcessed, 1, 8)
        Me.tlpAdvanced.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpAdvanced.Name = "tlpAdvanced"
        Me.tlpAdvanced.RowCount = 9
        '
        'lblcSubscriber
        '
        Me.lblcSubscriber.AutoSize = True
        Me.lblcSubscriber.Name = "lblcSubscriber"
        Me.lblcSubscriber.Text = "Subscriber"
        '
        'lblSubscriber
        '
        Me.lblSubscriber.AutoSize = True
        Me.lblSubscriber.Name = "lblSubscriber"
        '
        'lblcCallCenterSubscriber
        '
        Me.lblcCallCenterSubscriber.AutoSize = True
        Me.lblcCallCenterSubscriber.Name = "lblcCallCenterSubscriber"
        Me.lblcCallCenterSubscriber.Text = "Call centre subscriber"
        '
        'lblCallCenterSubscriber
        '
        Me.lblCallCenterSubscriber.AutoSize = True
        Me.lblCallCenterSubscriber.Name = "lblCallCenterSubscriber"
        '
        'lblcSWCall
        '
        Me.lblcSWCall.AutoSize = True
        Me.lblcSWCall.Name = "lblcSWCall"
        Me.lblcSWCall.Text = "SW call"
        '
        'lblSWCall
        '
        Me.lblSWCall.AutoSize = True
        Me.lblSWCall.Name = "lblSWCall"
        '
        'lblcSWCid
        '
        Me.lblcSWCid.AutoSize = True
        Me.lblcSWCid.Name = "lblcSWCid"
        Me.lblcSWCid.Text = "SW caller ID"
        '
        'lblSWCid
        '
        Me.lblSWCid.AutoSize = True
        Me.lblSWCid.Name = "lblSWCid"
        '
        'lblcPBXCall
        '
        Me.lblcPBXCall.AutoSize = True
        Me.lblcPBXCall.Name = "lblcPBXCall"
        Me.lblcPBXCall.Text = "PBX call"
        '
        'lblPBXCall
        '
        Me.lblPBXCall.AutoSize = True
        Me.lblPBXCall.Name = "lblPBXCall"
        '
        'lblcPBXCid
        '
        Me.lblcPBXCid.AutoSize = True
        Me.lblcPBXCid.Name = "lblcPBXCid"
        Me.lblcPBXCid.Text = "PBX caller ID"
        '
        'lblPBXCid
        '
        Me.lblPBXCid.AutoSize = True
        Me.lblPBXCid.Name = "lblPBXCid"
        '
        'lblcPulseNumber
        '
        Me.lblcPulseNumber.AutoSize = True
        Me.lblcPulseNumber.Name = "lblcPulseNumber"
        Me.lblcPulseNumber.Text = "Pulse number"
        '
        'lblPulseNumber
        '
        Me.lblPulseNumber.AutoSize = True
        Me.lblPulseNumber.Name = "lblPulseNumber"
        '
        'lblcRefrence
        '
        Me.lblcRefrence.AutoSize = True
        Me.lblcRefrence.Name = "lblcRefrence"
        Me.lblcRefrence.Text = "Reference"
        '
        'lblRefrence
        '
        Me.lblRefrence.AutoSize = True
        Me.lblRefrence.Name = "lblRefrence"
        '
        'lblcIsProcessed
        '
        Me.lblcIsProcessed.AutoSize = True
        Me.lblcIsProcessed.Name = "lblcIsProcessed"
        Me.lblcIsProcessed.Text = "Processed"
        '
        'lblIsProcessed
        '
        Me.lblIsProcessed.AutoSize = True
        Me.lblIsProcessed.Name = "lblIsProcessed"
        '
        'tblFaxPropeties
        '
        Me.tblFaxPropeties.AutoSize = True
        Me.tblFaxPropeties.ColumnCount = 2
        Me.tblFaxPropeties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tblFaxPropeties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblFaxPropeties.Controls.Add(Me.lblcPageNo, 0, 0)
        Me.tblFaxPropeties.Controls.Add(Me.lblPageNo, 1, 0)
        Me.tblFaxPropeties.Controls.Add(Me.lblcDescription, 0, 1)
        Me.tblFaxPropeties.Controls.Add(Me.lblDescription, 1, 1)
        Me.tblFaxPropeties.Dock = System.Windows.Forms.DockStyle.Top
        Me.tblFaxPropeties.Name = "tblFaxPropeties"
        Me.tblFaxPropeties.RowCount = 2
        '
        'lblcPageNo
        '
        Me.lblcPageNo.AutoSize = True
        Me.lblcPageNo.Name = "lblcPageNo"
        Me.lblcPageNo.Text = "Pages"
        '
        'lblPageNo
        '
        Me.lblPageNo.AutoSize = True
        Me.lblPageNo.Name = "lblPageNo"
        '
        'lblcDescription
        '
        Me.lblcDescription.AutoSize = True
        Me.lblcDescription.Name = "lblcDescription"
        Me.lblcDescription.Text = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Name = "lblDescription"
        '
        'lblcComment
        '
        Me.lblcComment.AutoSize = True
        Me.lblcComment.Location = New System.Drawing.Point(6, 330)
        Me.lblcComment.Name = "lblcComment"
        Me.lblcComment.Text = "Comment"
        '
        'txtcComment
        '
        Me.txtcComment.Location = New System.Drawing.Point(6, 348)
        Me.txtcComment.Multiline = True
        Me.txtcComment.Name = "txtcComment"
        Me.txtcComment.Size = New System.Drawing.Size(440, 60)
        '
        'btnCommentchange
        '
        Me.btnCommentchange.Enabled = False
        Me.btnCommentchange.Location = New System.Drawing.Point(346, 414)
        Me.btnCommentchange.Name = "btnCommentchange"
        Me.btnCommentchange.Size = New System.Drawing.Size(100, 23)
        Me.btnCommentchange.Text = "Save comment"
        '
        'pnlFax
        '
        Me.pnlFax.Controls.Add(Me.picFax)
        Me.pnlFax.Controls.Add(Me.tblFaxPropeties)
        Me.pnlFax.Controls.Add(Me.lblFaxProperties)
        Me.pnlFax.Controls.Add(Me.lblNotFax)
        Me.pnlFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFax.Name = "pnlFax"
        '
        'lblNotFax
        '
        Me.lblNotFax.AutoSize = True
        Me.lblNotFax.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNotFax.Name = "lblNotFax"
        Me.lblNotFax.Text = "The call is not a fax."
        '
        'lblFaxProperties
        '
        Me.lblFaxProperties.AutoSize = True
        Me.lblFaxProperties.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFaxProperties.Name = "lblFaxProperties"
        Me.lblFaxProperties.Text = "Fax properties"
        '
        'picFax
        '
        Me.picFax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picFax.Name = "picFax"
        Me.picFax.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        '
        'AddPhoneBookUC1
        '
        Me.AddPhoneBookUC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AddPhoneBookUC1.Name = "AddPhoneBookUC1"
        '
        'dgvPlayedLogs
        '
        Me.dgvPlayedLogs.AllowUserToAddRows = False
        Me.dgvPlayedLogs.AllowUserToDeleteRows = False
        Me.dgvPlayedLogs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPlayedLogs.Name = "dgvPlayedLogs"
        Me.dgvPlayedLogs.ReadOnly = True
        '
        'frmFileInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 480)
        Me.Controls.Add(Me.tcMain)
        Me.Name = "frmFileInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Info"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tbFileInfo As System.Windows.Forms.TabPage
    Friend WithEvents tbAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents tbContactInfo As System.Windows.Forms.TabPage
    Friend WithEvents tbPlayedLogs As System.Windows.Forms.TabPage
    Friend WithEvents tlpFileInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpAdvanced As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tblFaxPropeties As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblcservername As System.Windows.Forms.Label
    Friend WithEvents lblservername As System.Windows.Forms.Label
    Friend WithEvents lblcCardID As System.Windows.Forms.Label
    Friend WithEvents lblCardID As System.Windows.Forms.Label
    Friend WithEvents lblcChannelID As System.Windows.Forms.Label
    Friend WithEvents lblChannelID As System.Windows.Forms.Label
    Friend WithEvents lblcChannelName As System.Windows.Forms.Label
    Friend WithEvents lblChannelName As System.Windows.Forms.Label
    Friend WithEvents lblcCallType As System.Windows.Forms.Label
    Friend WithEvents lblCallType As System.Windows.Forms.Label
    Friend WithEvents lblcCid As System.Windows.Forms.Label
    Friend WithEvents lblCid As System.Windows.Forms.Label
    Friend WithEvents lblcCidType As System.Windows.Forms.Label
    Friend WithEvents lblCidType As System.Windows.Forms.Label
    Friend WithEvents lblcDialledNumber As System.Windows.Forms.Label
    Friend WithEvents lblDialledNumber As System.Windows.Forms.Label
    Friend WithEvents lblcDuration As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblcRingCount As System.Windows.Forms.Label
    Friend WithEvents lblRingCount As System.Windows.Forms.Label
    Friend WithEvents lblcGSaveDate As System.Windows.Forms.Label
    Friend WithEvents lblGSaveDate As System.Windows.Forms.Label
    Friend WithEvents lblcPSaveDate As System.Windows.Forms.Label
    Friend WithEvents lblPSaveDate As System.Windows.Forms.Label
    Friend WithEvents lblcSaveTime As System.Windows.Forms.Label
    Friend WithEvents lblSaveTime As System.Windows.Forms.Label
    Friend WithEvents lblcFileFormat As System.Windows.Forms.Label
    Friend WithEvents lblFileFormat As System.Windows.Forms.Label
    Friend WithEvents lblcSavePath As System.Windows.Forms.Label
    Friend WithEvents lblSavePath As System.Windows.Forms.Label
    Friend WithEvents lblcStartSavemode As System.Windows.Forms.Label
    Friend WithEvents lblStartSavemode As System.Windows.Forms.Label
    Friend WithEvents lblcEndSaveMode As System.Windows.Forms.Label
    Friend WithEvents lblEndSaveMode As System.Windows.Forms.Label
    Friend WithEvents lblcSubscriber As System.Windows.Forms.Label
    Friend WithEvents lblSubscriber As System.Windows.Forms.Label
    Friend WithEvents lblcCallCenterSubscriber As System.Windows.Forms.Label
    Friend WithEvents lblCallCenterSubscriber As System.Windows.Forms.Label
    Friend WithEvents lblcSWCall As System.Windows.Forms.Label
    Friend WithEvents lblSWCall As System.Windows.Forms.Label
    Friend WithEvents lblcSWCid As System.Windows.Forms.Label
    Friend WithEvents lblSWCid As System.Windows.Forms.Label
    Friend WithEvents lblcPBXCall As System.Windows.Forms.Label
    Friend WithEvents lblPBXCall As System.Windows.Forms.Label
    Friend WithEvents lblcPBXCid As System.Windows.Forms.Label
    Friend WithEvents lblPBXCid As System.Windows.Forms.Label
    Friend WithEvents lblcPulseNumber As System.Windows.Forms.Label
    Friend WithEvents lblPulseNumber As System.Windows.Forms.Label
    Friend WithEvents lblcRefrence As System.Windows.Forms.Label
    Friend WithEvents lblRefrence As System.Windows.Forms.Label
    Friend WithEvents lblcIsProcessed As System.Windows.Forms.Label
    Friend WithEvents lblIsProcessed As System.Windows.Forms.Label
    Friend WithEvents lblcPageNo As System.Windows.Forms.Label
    Friend WithEvents lblPageNo As System.Windows.Forms.Label
    Friend WithEvents lblcDescription As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblcComment As System.Windows.Forms.Label
    Friend WithEvents txtcComment As System.Windows.Forms.TextBox
    Friend WithEvents btnCommentchange As System.Windows.Forms.Button
    Friend WithEvents pnlFax As System.Windows.Forms.Panel
    Friend WithEvents lblNotFax As System.Windows.Forms.Label
    Friend WithEvents lblFaxProperties As System.Windows.Forms.Label
    Friend WithEvents picFax As System.Windows.Forms.PictureBox
    Friend WithEvents AddPhoneBookUC1 As ObvaLio.AddPhoneBookUC
    Friend WithEvents dgvPlayedLogs As System.Windows.Forms.DataGridView
End Class
