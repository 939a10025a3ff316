' Loads stored client settings into this settings form, writes the user's edits back, and applies
' them to the icon window, the auto-run registry entry, the log mode and the language of the
' form's labels. ApplySetting copies UcSettingManagement1.m_db into the controls, ProccessSetting
' copies the controls back into m_tblClientSetting, and ImplementSetting acts on that record and
' raises the change events. Any change to a watched control enables ApplyButton, and later steps
' read that flag as "there are unapplied edits". Load must call LogIn before ApplySetting, because
' LogIn decides which tab pages exist and starts bwGlobalRefresh.
Imports NorvivexCoDataBaseManagement
Imports NorvivexSecurityManager
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form
#Region " multi lingual"
    ''' <summary>
    ''' Sets the cartables tab caption from the stored language; any iLanguage string that contains
    ''' English gets the English caption.
    ''' </summary>
    Sub cartables()
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            tpCartables.Text = "Cartables"
        Else
            tpCartables.Text = "کارتابلها"
        End If

    End Sub
    ''' <summary>
    ''' Relabels the status panel for the stored language. Me.Text set here is overwritten later
    ''' when ChangeUI runs, because ChangeUI calls this before it sets its own form caption.
    ''' </summary>
    Public Sub ChangeStatusUI()
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            gbStatus.Text = "Status" 'پنل اطلاعات اجرا
            lblcTimer.Text = "Time elapsed:"
            lblcSysTime.Text = "System time:"
            lblcDuration.Text = "Duration"


            Me.Text = "status of NorvivexContactManager"
            ClientGetLogs.Text = "Get Actions"
            ClientGetInfo.Text = "Get Info."
            ClientView.Text = "View"

        Else
            gbStatus.Text = "وضعیت"
            lblcTimer.Text = "زمان اجرا"
            lblcSysTime.Text = "زمان سیستم"
            lblcDuration.Text = "مدت"
            btnRefreshPId.Text = "تجديد نام شرکتها و افراد از دفتر تلفن در ليست رکوردها "
            Me.Text = "نمایش وضعیت"
            ClientGetLogs.Text = "لیست فعالیتها"
            ClientGetInfo.Text = "گرفتن اطلاعات"
            ClientView.Text = "نحوه مشاهده"
        End If


    End Sub
    ''' <summary>
    ''' Relabels every section and then the footer buttons. An exception in any section routine
    ''' skips the rest without a message, so the form can be left partly in one language.
    ''' </summary>
    Sub ChangeUI()
        Try
            General()
            Iconwin()
            CallCenter()
            ArchiveServer()
            Security()
            DBMgmt()
            advanced()
            ChangeStatusUI()
            cartables()
            If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                btnSaveUser.Text = "Save"
                ' The caption of the advanced toggle depends on its current state, so this must
                ' run after the check state is final.
                If ChkAdvanced.Checked = True Then ChkAdvanced.Text = "<Normal" Else ChkAdvanced.Text = "Advanced>>"
                Me.Text = "Setting"
                ApplyButton.Text = "&Apply"
                CancelSetting.Text = "&Cancel"
                OkButton.Text = "&Ok"
                DefaultButton.Text = "&Default"
            Else
                btnSaveUser.Text = "ذخیره تغییرات"
                If ChkAdvanced.Checked = True Then ChkAdvanced.Text = "<< معمولی" Else ChkAdvanced.Text = "پیشرفته >>"
                Me.Text = "تنظیمات"
                ApplyButton.Text = "اعمال"
                CancelSetting.Text = "لغو"
                OkButton.Text = "تایید"
                DefaultButton.Text = "پیش فرض"
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Class events"
#End Region


    ''' <summary>
    ''' Copies control values into m_tblClientSetting, pushes any call-center time shift to the
    ''' archive helper, applies the result, and asks for both background services to be checked.
    ''' Returns False only when the archive path is shorter than two characters, and in that case
    ''' nothing is written.
    ''' </summary>
    Public Function ProccessSetting() As Boolean
        If txtArchivePath.Text.Length < 2 Then Return False
        m_tblClientSetting = UcSettingManagement1.m_db
        ' Listeners hide icon windows right away, before the record is updated and before
        ' ImplementSetting raises the same event again.
        If chkShowIcon.Checked = False Then RaiseEvent OnIconWindowDisableAll()

        If chkShowIcon.Checked = False Then
            m_tblClientSetting.iShowIconWindow = 9 'DAL.IconWinShow.hidden
        End If

        m_tblClientSetting.bAutoRun = chkAutoRun.Checked

        ' Unchecked show-icon always stores the hidden code 9. Otherwise the first checked radio
        ' sets the code; if none is checked, the previous code stays.
        If chkShowIcon.Checked = False Then
            m_tblClientSetting.iShowIconWindow = 9 'DAL.IconWinShow.hidden

        ElseIf CidRadioButton.Checked Then
            m_tblClientSetting.iShowIconWindow = 2 'DAL.IconWinShow.onlinecid
        ElseIf DiallingRadioButton.Checked Then
            m_tblClientSetting.iShowIconWindow = 0 'DAL.IconWinShow.offlinedialling
        ElseIf AllRadioButton.Checked Then
            m_tblClientSetting.iShowIconWindow = 10 'DAL.IconWinShow.all
        ElseIf LongtimeRadioButton.Checked Then
            m_tblClientSetting.iShowIconWindow = 17 'DAL.IconWinShow.longtime 
        End If


        m_tblClientSetting.bTopmostIconWindow = TopmostCheckBox.Checked
        ' The long-time seconds are stored even when the long-time radio is not selected.
        m_tblClientSetting.iblinklongsec = LongTimeNumericUpDown.Value
        ' Stored as 1, 2 or 3. ApplySetting subtracts 1 before choosing a radio, so the two
        ' routines must stay in step.
        If NoneRadioButton.Checked Then
            m_tblClientSetting.iLogMode = 1 ' DAL.enmLogFileMode.none
        ElseIf MedumRadioButton.Checked Then
            m_tblClientSetting.iLogMode = 2 'DAL.enmLogFileMode.failures
        ElseIf HighRadioButton.Checked Then
            m_tblClientSetting.iLogMode = 3 'DAL.enmLogFileMode.Full
        End If


        ' The default radio stores the frmIconWindow constants, which lets ApplySetting recognise
        ' the default size later by comparing both dimensions.
        If DefaultSizeRadioButton.Checked Then
            m_tblClientSetting.iIconwindonHeight = frmIconWindowHeight
            m_tblClientSetting.iIconwindonWidth = frmIconWindowWidth
        Else
            m_tblClientSetting.iIconwindonHeight = HeightNumericUpDown.Value
            m_tblClientSetting.iIconwindonWidth = WidthNumericUpDown.Value
        End If
        'langue and shifts 
        m_tblClientSetting.iLanguage = IIf(rbEnglish.Checked, English, Farsi)
        ' Time adjust mode is 1 when the client option is checked and 2 otherwise; the other
        ' time-adjust checkboxes only enable Apply.
        m_tblClientSetting.iTimeAdjustMode = IIf(chkTAClient.Checked, 1, 2)

        m_tblClientSetting.bAlarmingNewRecord = chkpoll.Checked

        'security
        m_tblClientSetting.bDecodeFsk = chkDecodeFSK.Checked
        '   diffc call center
        If rbProfPlay.Checked Then
            m_tblClientSetting.bDefaultGoldwave = True
        Else
            m_tblClientSetting.bDefaultGoldwave = False
        End If

        ' The archive helper is contacted only when the maximum difference really changed, so
        ' applying again with the same value does not resend the times.
        If m_tblClientSetting.iCallCenterMaxDiffer <> ccShift.Value Then

            m_tblClientSetting.iCallCenterMaxDiffer = ccShift.Value
            Dim clsArchiveServerHelper As New clsArchiveServerHelper()


            ' Each part is padded to two digits, so 9:05:03 becomes "09:05:03". Only the time of
            ' day of both pickers is sent.
            Dim sCallCenterTime As String = dCC.Value.Hour.ToString("00") + ":" + dCC.Value.Minute.ToString("00") + ":" + dCC.Value.Second.ToString("00")
            Dim sRecorderTime As String = dRecorder.Value.Hour.ToString("00") + ":" + dRecorder.Value.Minute.ToString("00") + ":" + dRecorder.Value.Second.ToString("00")

            clsArchiveServerHelper.SetCCtimeShift(sCallCenterTime, sRecorderTime)

        End If


        Dim res As Boolean = ImplementSetting()
        ' Each service check has its own Try, so a failure on the first service does not prevent
        ' the check on the second.
        Try
            CheckRestartServices("NorvivexArchive", False)
        Catch ex As Exception
        End Try
        Try
            CheckRestartServices("NorvivexOfflineProcess", False)
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Acts on the stored record: auto-run entry, icon window enable state, labels, then change
    ''' events. It reads m_tblClientSetting, so ProccessSetting or ApplySetting must fill it first.
    ''' </summary>
    Private Function ImplementSetting() As Boolean
        m_tblClientSetting = UcSettingManagement1.m_db
        ' sKey is opened or created under conRegKey. Presence is tested in the Run key, so the
        ' write or delete is made only when that key's entry disagrees with bAutoRun.
        Dim sKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(conRegKey)
        If m_tblClientSetting.bAutoRun Then
            If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "NorvivexContactManager", Nothing) Is Nothing Then sKey.SetValue("NorvivexContactManager", Application.ExecutablePath)
        Else
            If Not My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "NorvivexContactManager", Nothing) Is Nothing Then sKey.DeleteValue("NorvivexContactManager")
        End If

        ' Exactly one of the two events fires: disable for the hidden code 9, enable for any other
        ' code.
        If m_tblClientSetting.iShowIconWindow = 9 Then RaiseEvent OnIconWindowDisableAll()
        If m_tblClientSetting.iShowIconWindow <> 9 Then RaiseEvent OnIconWindowEnableAll()
        Dim res As Boolean = True
        ' Labels are switched before OnSettingchanged, so handlers see the form in the new
        ' language.
        ChangeUI()

        ' Exceptions thrown by handlers of these two events are shown to the user instead of being
        ' swallowed.
        Try
            RaiseEvent OnIconWindowResize()
            RaiseEvent OnSettingchanged()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Norvivex Contact Manager")
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Loads m_db into the controls; connect is not read here. With def True, or implement False,
    ''' only the controls change. Otherwise the result of ImplementSetting is returned. Any runtime
    ''' error jumps to L0 and returns False, which can leave the controls partly loaded.
    ''' </summary>
    Public Function ApplySetting(Optional ByVal def As Boolean = False, Optional ByVal connect As Boolean = True, Optional ByVal implement As Boolean = True) As Boolean
        On Error GoTo L0
        m_tblClientSetting = UcSettingManagement1.m_db


        ' The long-time box starts disabled and is enabled again only when the long-time code 17
        ' is selected.
        LongTimeNumericUpDown.Enabled = False
        chkShowIcon.Checked = (m_tblClientSetting.iShowIconWindow <> 9) 'DAL.IconWinShow.hidden)
        ' Run after chkShowIcon is set so the handler sees the new checked state.
        OnlineShowToolStripMenuItemdow_CheckedChanged(Me, Nothing)
        If (m_tblClientSetting.iShowIconWindow <> 9) Then 'DAL.IconWinShow.hidden) Then
            chkShowIcon.Checked = True
            Select Case m_tblClientSetting.iShowIconWindow
                Case 10 'DAL.IconWinShow.all
                    AllRadioButton.Checked = True
                Case 2 'DAL.IconWinShow.onlinecid
                    CidRadioButton.Checked = True
                Case 0 'DAL.IconWinShow.offlinedialling
                    DiallingRadioButton.Checked = True
                Case 17
                    LongtimeRadioButton.Checked = True
                    LongTimeNumericUpDown.Value = m_tblClientSetting.iblinklongsec
                    LongTimeNumericUpDown.Enabled = True
            End Select
        Else
            chkShowIcon.Checked = False
            ' Hidden mode disables the four mode radios. Nothing in this routine enables them
            ' again; the handler called above is the only other place that runs here.
            AllRadioButton.Enabled = False
            CidRadioButton.Enabled = False
            DiallingRadioButton.Enabled = False
            LongtimeRadioButton.Enabled = False
        End If
        chkAutoRun.Checked = m_tblClientSetting.bAutoRun

        chkpoll.Checked = m_tblClientSetting.bAlarmingNewRecord
        ' Stored modes 1..3 map to cases 0..2. For example a stored 3 becomes 2 and selects
        ' HighRadioButton. Any other value leaves the radios unchanged.
        Select Case (CType(m_tblClientSetting.iLogMode, DAL.enmLogFileMode) - 1)
            Case 0 'DAL.enmLogFileMode.none
                NoneRadioButton.Checked = True
            Case 1 'DAL.enmLogFileMode.failures
                MedumRadioButton.Checked = True
            Case 2 'DAL.enmLogFileMode.Full
                HighRadioButton.Checked = True
        End Select
        ' Set again here because the case 17 branch above runs only for the long-time mode.
        LongTimeNumericUpDown.Value = m_tblClientSetting.iblinklongsec

        'Topmost checkbox 
        TopmostCheckBox.Checked = m_tblClientSetting.bTopmostIconWindow

        ' 1 only when both stored dimensions equal the default constants; any custom size, even
        ' one matching in a single dimension, selects the custom radio and loads both values.
        Dim myIntPower As Integer = IIf(m_tblClientSetting.iIconwindonWidth = frmIconWindowWidth AndAlso _
                                        m_tblClientSetting.iIconwindonHeight = frmIconWindowHeight, 1, 0)
        If myIntPower = 1 Then
            DefaultSizeRadioButton.Checked = True
            HeightNumericUpDown.Enabled = False
            WidthNumericUpDown.Enabled = False
        Else
            CustomSizeRadioButton.Checked = True
            HeightNumericUpDown.Enabled = True
            WidthNumericUpDown.Enabled = True
            HeightNumericUpDown.Value = m_tblClientSetting.iIconwindonHeight
            WidthNumericUpDown.Value = m_tblClientSetting.iIconwindonWidth
        End If
        rbEnglish.Checked = m_tblClientSetting.iLanguage.Contains(English)
        rbFarsi.Checked = Not rbEnglish.Checked
        chkDecodeFSK.Checked = m_tblClientSetting.bDecodeFsk

        ' Setting ccShift here means ProccessSetting sees no difference, and skips the time-shift
        ' call, unless the user changes it afterwards.
        ccShift.Value = m_tblClientSetting.iCallCenterMaxDiffer

        If m_tblClientSetting.bDefaultGoldwave Then
            rbProfPlay.Checked = True
        Else
            rbSimple.Checked = True
        End If
        ' The Default button passes def True, which reloads the controls but skips
        ' ImplementSetting.
        If def = False And implement = True Then
            Return ImplementSetting() 'Implementing Client Setting
        End If
        Return True
L0:
        Return False
    End Function
    ''' <summary>
    ''' Order matters: LogIn removes tabs and starts the refresh worker, the connection string must
    ''' be set before the settings are read, and the controls are filled before ApplyButton is
    ''' disabled.
    ''' </summary>
    Private Sub Setting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim res As Boolean = True

            LogIn()
            UcSettingManagement1.ConnectionString = clsSQLConnection.sConnectionString
            ' Falls back to "(local)" when the connection string cannot be parsed; the server name
            ' is passed to the reconnect events.
            SqlServerName = "(local)"
            Try
                Dim x As New SqlClient.SqlConnectionStringBuilder(UcSettingManagement1.ConnectionString)
                SqlServerName = x.DataSource
            Catch ex As Exception
            End Try

            UcSettingManagement1.UserId = m_uc.m_UserInfo.iId


            ' The default member of the settings control is called with False; its return value is
            ' not used further here.
            Dim id As String = UcSettingManagement1(False)

            ApplySetting(False, False, True)

            ' Filling the controls fires the CheckedChanged handlers, which enable Apply;
            ' disabling it here marks the freshly loaded state as unchanged.
            Me.ApplyButton.Enabled = False
            Me.gbStatus.Text = "Status: " & My.User.Name
            bw.RunWorkerAsync()
            ' LogIn already started this worker, and RunWorkerAsync on a busy BackgroundWorker
            ' throws, so IsBusy is checked first.
            If Not Me.bwGlobalRefresh.IsBusy Then Me.bwGlobalRefresh.RunWorkerAsync()
        Catch ex As Exception
        End Try
        Try
            ChangeUI()
        Catch ex As Exception
        End Try
        Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Enables Apply and reloads the controls from m_db with def True, so nothing is implemented
    ''' until Apply or OK.
    ''' </summary>
    Private Sub DefaultButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultButton.Click
        Try
            If ApplyButton.Enabled = False Then ApplyButton.Enabled = True
            ApplySetting(True)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Hides first; if edits were pending, reloads the controls from m_db without implementing,
    ''' which discards those edits.
    ''' </summary>
    Private Sub CancelSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelSetting.Click
        Try
            Me.Hide()
            If Me.ApplyButton.Enabled = True Then
                ApplySetting(False, False, False)
                ApplyButton.Enabled = False
            End If
            If Me.btnSaveUser.Enabled = True Then CheckSecurityChanges()
            Try
                If Not Me.bwGlobalRefresh.IsBusy Then Me.bwGlobalRefresh.RunWorkerAsync()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Applies pending edits, saves m_db under the current user id, and hides the form. Save is
    ''' called a second time in its own Try, and the form is hidden whether or not the apply or
    ''' either save succeeded.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim id As String = ""
        Dim res As Boolean
        Try
            res = True
            If Me.ApplyButton.Enabled = True Then res = ApplySetSetting()
            If res AndAlso UcSettingManagement1.m_db.Save(m_uc.m_UserInfo.iId, id) Then
                Me.Hide()
            Else
            End If
        Catch ex1 As Exception
        End Try
        Try
            UcSettingManagement1.m_db.Save(m_uc.m_UserInfo.iId, id)
        Catch ex As Exception
        End Try
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Runs the pending sub-saves in order (user, archive path, schedule), each only while its
    ''' button is enabled, then ProccessSetting. Apply is disabled only when processing succeeds, so
    ''' a short archive path leaves the edits marked pending.
    ''' </summary>
    Private Function ApplySetSetting() As Boolean
        If btnSaveUser.Visible AndAlso txtUserName.Text.Length > 0 AndAlso btnSaveUser.Enabled = True Then btnSave_Click(Me, Nothing)

        If btnArchiveSave.Enabled = True Then btnArchiveSave_Click(Me, Nothing)
        If btnAddSchedule.Enabled = True Then btnAddSchedule_Click(Me, Nothing)
        If Not ProccessSetting() Then
            Return False
        Else
            ApplyButton.Enabled = False
            Return True
        End If

    End Function
    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Call ApplySetSetting()
    End Sub
    ''' <summary>
    ''' Shows the signed-in user, colours the name by level, and shows or removes controls according
    ''' to the user's rights.
    ''' </summary>
    Public Sub LogIn()
        Try
            pnlSecurity.Enabled = True
            lblUserName.Text = m_uc.sUserName
            Select Case m_uc.m_UserInfo.iLevel
                Case enmSecurityUserLevel.admin
                    lblUserName.ForeColor = Color.Green
                Case enmSecurityUserLevel.supervisor
                    lblUserName.ForeColor = Color.Pink
                Case enmSecurityUserLevel.user
                    lblUserName.ForeColor = Color.GreenYellow
            End Select
            btnNewUser.Visible = m_uc.m_UserInfo.bAccessToCreateUser
            btnNewUser.Enabled = True
            btnSaveUser.Visible = m_uc.m_UserInfo.bAccessToCreateUser
            pnlPermissions.Visible = m_uc.m_UserInfo.bAccessToCreateUser
            btnRemUser.Visible = m_uc.m_UserInfo.bAccessToRemoveUser
            picSec.Visible = Not m_uc.m_UserInfo.bAccessToCreateUser
            ' Each tab is tested with Contains before Remove, so calling LogIn again after tabs
            ' are gone does nothing for those tabs.
            If Not m_uc.m_UserInfo.bAccessToServiceMonitoring Then
                If tcMainSetting.Contains(tbCallCenter) Then tcMainSetting.TabPages.Remove(tbCallCenter)
                If tcMainSetting.Contains(tpCallCenter) Then tcMainSetting.TabPages.Remove(tpCallCenter)
                If tcMainSetting.Contains(tpArchiveServer) Then tcMainSetting.TabPages.Remove(tpArchiveServer)
                If tcMainSetting.Contains(tpEnterprise) Then tcMainSetting.TabPages.Remove(tpEnterprise)
            End If

            If Not m_uc.m_UserInfo.bAccessToAddCartable Then
                If tcMainSetting.Contains(tpCartables) Then tcMainSetting.TabPages.Remove(tpCartables)
            End If
            If Not m_uc.m_UserInfo.bAccessToIconWindows Then
                If tcMainSetting.Contains(tpIconWindow) Then tcMainSetting.TabPages.Remove(tpIconWindow)
            End If

            ' Started without an IsBusy check; if the worker is already running, the exception is
            ' caught below and the rest of LogIn has already run.
            Me.bwGlobalRefresh.RunWorkerAsync()

        Catch ex As Exception
        End Try
    End Sub
    Public Sub SelectSecuritytab()
        tcMainSetting.SelectedTab = tbUserSecurity
    End Sub
    Private Sub btnTC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTC.Click
        RaiseEvent OnWantToReconnectToTC(SqlServerName)
    End Sub
    ''' <summary>
    ''' After two confirmations, clears the phone book id and name on every OfflineCallInfo row that
    ''' has an id. Nothing is changed when the connection comes back as Nothing, and database errors
    ''' are swallowed.
    ''' </summary>
    Private Sub btnRefreshPId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshPId.Click
        Try
            If MsgBox("Are you sure you want to Continue?", MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then Exit Sub
            If (MsgBox("Are you sure you want to reset all finded phonebook name?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = MsgBoxResult.Yes) Then
                Dim resultConnection As SqlClient.SqlConnection = Nothing
                Dim connectionString As New NorvivexSecurityManager.clsSQLConnection
                resultConnection = connectionString.SimpleConnectToDB(resultConnection)
                If Not resultConnection Is Nothing Then
                    Dim sqlcom As New SqlClient.SqlCommand("Update OfflineCallInfo Set PhoneBookid = null,phonebookname = null where not(phonebookid is null)", resultConnection)
                    sqlcom.ExecuteNonQuery()
                    MsgBox("NorvivexCentralizer start Research PhoneBookNames at next 10 seconds!", MsgBoxStyle.Information)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnSqlServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSqlServer.Click
        RaiseEvent OnWantReconnectToSql(SqlServerName)
    End Sub
    ''' <summary>
    ''' Any of these controls changing marks the settings as unapplied by enabling Apply.
    ''' </summary>
    Private Sub AutoRunRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkpoll.CheckedChanged, rbFarsi.CheckedChanged, rbEnglish.CheckedChanged, DiallingRadioButton.CheckedChanged, HighRadioButton.CheckedChanged, MedumRadioButton.CheckedChanged, NoneRadioButton.CheckedChanged, chkTARecordServer.CheckedChanged, chkTAClient.CheckedChanged, chkTAArchiveServer.CheckedChanged, rbProfPlay.CheckedChanged, rbSimple.CheckedChanged
        If Not ApplyButton.Enabled Then ApplyButton.Enabled = True
    End Sub
    ''' <summary>
    ''' Despite its name, this handler is bound to WidthNumericUpDown only.
    ''' </summary>
    Private Sub LongTimeNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WidthNumericUpDown.ValueChanged
        If Not ApplyButton.Enabled Then ApplyButton.Enabled = True
    End Sub
    Private Sub AllRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopmostCheckBox.CheckedChanged, CidRadioButton.CheckedChanged, AllRadioButton.CheckedChanged, chkDecodeFSK.CheckedChanged
        If Not ApplyButton.Enabled Then ApplyButton.Enabled = True
    End Sub
    ''' <summary>
    ''' The state is kept only in the label's colour: red reads back as disconnected, green as
    ''' connected, and any other colour, including the GreenYellow set for connecting, reads as
    ''' connecting.
    ''' </summary>
    Public Property ConnectToCentralizer() As enmConnectionType
        Get
            Select Case lblTC.ForeColor
                Case Color.Red
                    Return enmConnectionType.DisConnected
                Case Color.Green
                    Return enmConnectionType.Connected
            End Select
            Return enmConnectionType.Connecting
        End Get
        Set(ByVal value As enmConnectionType)
            Select Case value
                Case enmConnectionType.Connected
                    lblTC.Text = "Connected"
                    btnTC.Text = "Reconnect"
                    lblTC.ForeColor = Color.Green
                Case enmConnectionType.Connecting
                    lblTC.Text = "Connecting"
                    btnTC.Text = "Connecting"
                    lblTC.ForeColor = Color.GreenYellow
                Case enmConnectionType.DisConnected
                    lblTC.Text = "Not Connected"
                    btnTC.Text = "Connect"
                    lblTC.ForeColor = Color.Red

            End Select

        End Set
    End Property
    ''' <summary>
    ''' Same colour-based state as ConnectToCentralizer, applied to the SQL Server label and button.
    ''' </summary>
    Public Property ConnectToSqlServer() As enmConnectionType
        Get
            Select Case lblSqlServerStatus.ForeColor
                Case Color.Red
                    Return enmConnectionType.DisConnected
                Case Color.Green
                    Return enmConnectionType.Connected
            End Select
            Return enmConnectionType.Connecting
        End Get
        Set(ByVal value As enmConnectionType)
            Select Case value
                Case enmConnectionType.Connected
                    lblSqlServerStatus.Text = "Connected"
                    btnSqlServer.Text = "Reconnect"
                    lblSqlServerStatus.ForeColor = Color.Green
                Case enmConnectionType.Connecting
                    lblSqlServerStatus.Text = "Connecting"
                    btnSqlServer.Text = "Connecting"

                    lblSqlServerStatus.ForeColor = Color.GreenYellow
                Case enmConnectionType.DisConnected
                    lblSqlServerStatus.Text = "Not Connected"
                    btnSqlServer.Text = "Connect"
                    lblSqlServerStatus.ForeColor = Color.Red

            End Select

        End Set
    End Property
    ''' <summary>
    ''' Keeps the archive server name in lblcSql.Tag and shows it in the status group caption,
    ''' replacing the user name shown at load.
    ''' </summary>
    Public WriteOnly Property ConnectToArchiveServer() As String
        Set(ByVal value As String)
            lblcSql.Tag = value
            gbStatus.Text = "Archive Server(" & value & "): "
        End Set
    End Property


End Class
