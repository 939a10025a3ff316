' Supplies the settings form's constructor, two lazily created child forms, and the routines that
' set every visible caption in one of two languages. The constructor resets the form's working
' state, creates the user list, and builds the controls. Only then does it record the designer
' size and a UTC start time. RestartConfirmForm and ChangePassForm create a new child form
' whenever the stored one is missing or disposed, so callers always get a usable instance. Each
' localisation routine reads the language value from UcSettingManagement1.m_db and sets one tab's
' captions. It needs the designer controls and that database object to exist, so it can only run
' after InitializeComponent.
Imports NorvivexSecurityManager
Imports NorvivexCoDataBaseManagement
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that handlers written with Handles clauses attach as soon as the
    ''' designer code assigns these fields. They are Public, so code outside the form can read and
    ''' change these controls directly.
    ''' </summary>
    Public WithEvents ccShift As System.Windows.Forms.NumericUpDown
    Public WithEvents lblTC As System.Windows.Forms.Label
    Public WithEvents lblSqlServerStatus As System.Windows.Forms.Label
    Public WithEvents btnTC As System.Windows.Forms.Button
    Public WithEvents btnSqlServer As System.Windows.Forms.Button
    Public WithEvents gbStatus As System.Windows.Forms.GroupBox
    Public WithEvents lblcTC As System.Windows.Forms.Label
    Public WithEvents lblcSql As System.Windows.Forms.Label
    Public WithEvents tpSecurity As System.Windows.Forms.TabPage
    Public WithEvents tcMainSetting As System.Windows.Forms.TabControl
    Public WithEvents UcSettingManagement1 As ucSettingManagement

    ''' <summary>
    ''' These Shared fields belong to the class rather than to one form, so their values survive
    ''' after a form instance is closed and are seen by every new instance.
    ''' </summary>
    Public Shared m_sVersion As String = "13880512"
    Public Shared bATArchiveServer As Boolean = False
    Public Shared bATRecordServer As Boolean = False

    ''' <summary>
    ''' Working-state fields are assigned before InitializeComponent. Any Handles-wired event that
    ''' fires while the designer code sets control values therefore already sees a known state, such
    ''' as m_bChange = False. mUsers is created here, so it is never Nothing once construction
    ''' finishes.
    ''' </summary>
    Public Sub New()
        m_bChange = False
        m_ArchiveServerHelper = Nothing
        m_bRestartOfflineProcees = False
        m_bRestartArchiveServer = False
        sLastArchivePath = ""
        mUsers = New clsUsers

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Read only after InitializeComponent, because before that call Size holds the default
        ' Form size rather than the size set in the designer.
        m_NormalSize = Me.Size

        ' Add any initialization after the InitializeComponent() call.
        m_dStartTime = Date.UtcNow
    End Sub

    ''' <summary>
    ''' The getter rebuilds the confirmation form when it is Nothing or already disposed, for
    ''' example after a form shown with Show has been closed. Callers can therefore use the result
    ''' without checking it first. Setting Nothing makes the next Get create a fresh form.
    ''' </summary>
    Public Property RestartConfirmForm() As frmRestartconfirm
        Get
            If m_RestartConfirmForm Is Nothing OrElse m_RestartConfirmForm.IsDisposed Then
                m_RestartConfirmForm = New frmRestartconfirm()
            End If
            Return m_RestartConfirmForm
        End Get
        Set(ByVal value As frmRestartconfirm)
            m_RestartConfirmForm = value
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as RestartConfirmForm: the password dialog is created on first use and
    ''' created again after it has been disposed. Assigning a form through the setter replaces the
    ''' cached one.
    ''' </summary>
    Public Property ChangePassForm() As frmChangePass
        Get
            If m_ChangePassForm Is Nothing OrElse m_ChangePassForm.IsDisposed Then
                m_ChangePassForm = New frmChangePass()
            End If
            Return m_ChangePassForm
        End Get
        Set(ByVal value As frmChangePass)
            m_ChangePassForm = value
        End Set
    End Property
    ''' <summary>
    ''' Sets the General tab captions. The English texts are used only when the language value
    ''' contains English; any other value, including an unexpected one, falls through to the Persian
    ''' branch. tpCallCenter.Text is also set in CallCenter, so the caption that remains is the one
    ''' from whichever routine runs last.
    ''' </summary>
    Private Sub General()
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            Me.btnPrintSetup.Text = "Print Setting"
            Me.tpGeneral.Text = "General"
            Me.chkAutoRun.Text = "Run automatically  when windows  startup."
            Me.gbTA.Text = "Auto time adjusting"
            Me.chkTAArchiveServer.Text = "Archive Server Time Adjusting"
            Me.chkTAClient.Text = "Client Time adjusting"
            Me.chkTARecordServer.Text = "Recorder Servers Time Adjusting"
            Me.gbLanguage.Text = "Language"
            Me.gbRecordsList.Text = "Records list"
            Me.chkDecodeFSK.Text = "Decode fsk"
            Me.chkpoll.Text = "Enable Alarming New Records"
            Me.tpCallCenter.Text = "Logs."
            ' A single & in a caption marks the following letter as the keyboard access key, so
            ' Alt+N selects this option. The Persian texts have no access keys.
            Me.NoneRadioButton.Text = "&None"
            Me.lblNoLog.Text = "No log"
            Me.MedumRadioButton.Text = "&Medium"
            Me.lblMedLog.Text = "Log only SERIOUS exception and errors"
            Me.HighRadioButton.Text = "&High"
            Me.lblHighLog.Text = "log all"
            Me.gbdblClick.Text = "Dbl Click Action"
            Me.rbSimple.Text = "Simple Play"
            ' Both branches must set the same controls. If a control is set in only one branch, it
            ' keeps the previous language's text after the user switches language.
            rbProfPlay.Text = "Professional Play"
        Else
            Me.btnPrintSetup.Text = "تنظیمات چاپ"
            Me.tpGeneral.Text = "عمومی"
            Me.chkAutoRun.Text = "اجرای خودکار به همراه شروع به کار ویندوز"
            Me.gbTA.Text = "تنظیم خودکار زمان"
            Me.chkTAArchiveServer.Text = "تنظیم زمان در آرشیو سرور"
            Me.chkTAClient.Text = "تنظیم زمان در کلاینت"
            Me.chkTARecordServer.Text = "تنظیم زمان در رکورد سرور"
            Me.gbLanguage.Text = "زبان"
            Me.gbRecordsList.Text = "لیست رکوردها"
            Me.chkDecodeFSK.Text = "FSK رمزگشایی "
            Me.chkpoll.Text = "نمایش خودکار رکوردهای جدید"
            Me.tpCallCenter.Text = "عملیات"
            Me.NoneRadioButton.Text = "غیر فعال"
            Me.lblNoLog.Text = "بدون ثبت عملیات"
            Me.MedumRadioButton.Text = "پیش فرض"
            Me.lblMedLog.Text = "ثبت خطاها"
            Me.HighRadioButton.Text = "همه"
            Me.lblHighLog.Text = "ثبت تمام عملیاتها"
            Me.gbdblClick.Text = "عملیات با دبل کلیک"
            Me.rbSimple.Text = "پخش ساده"
            rbProfPlay.Text = "پخش حرفه ای"
        End If


    End Sub
    ''' <summary>
    ''' Sets the captions of the icon-window tab, choosing English or Persian by the same language
    ''' test.
    ''' </summary>
    Private Sub Iconwin()
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            Me.tpIconWindow.Text = "Icon win."
            Me.chkShowIcon.Text = "&Enable IconWindows"
            Me.gbIconWindow.Text = "Icon Windows settings"
            Me.TopmostCheckBox.Text = "Always show on Top"
            Me.gbIconWinShow.Text = "show:"
            Me.AllRadioButton.Text = "&All"
            Me.CidRadioButton.Text = "Cid"
            Me.DiallingRadioButton.Text = "Dialling"
            Me.LongtimeRadioButton.Text = "long time call"
            Me.lblMinutes.Text = "(minutes)"
            Me.gbIconWinSize.Text = "size"
            Me.DefaultSizeRadioButton.Text = "Default size"
            Me.CustomSizeRadioButton.Text = "custom"
            ' The sizes 130 and 232 are fixed text inside the captions, not read from any control.
            ' If the default icon-window size changes, both the English and the Persian strings
            ' must be edited.
            Me.lblSizeH.Text = "Heigth: 130"
            Me.lblSizeW.Text = "Width: 232"
        Else
            Me.tpIconWindow.Text = "پنجره تماس"
            Me.chkShowIcon.Text = "فعال سازی پنجره های تماس"
            Me.gbIconWindow.Text = "تنظیمات پنجره های تماس"
            Me.TopmostCheckBox.Text = "همیشه بالاترین پنجره"
            Me.gbIconWinShow.Text = "نمایش:"
            Me.AllRadioButton.Text = "همه"
            Me.CidRadioButton.Text = "ورودی"
            Me.DiallingRadioButton.Text = "خروجی"
            Me.LongtimeRadioButton.Text = "طول مکالمه"
            Me.lblMinutes.Text = "(دقیقه)"
            Me.gbIconWinSize.Text = "اندازه"
            Me.DefaultSizeRadioButton.Text = "پیش فرض"
            Me.CustomSizeRadioButton.Text = "دستی"
            Me.lblSizeH.Text = "طول: 130"
            ' In the Persian width caption the number comes before the word, to match the
            ' right-to-left reading order. The height caption keeps the word first.
            Me.lblSizeW.Text = "232 :عرض"
        End If


    End Sub
    ''' <summary>
    ''' Sets the call-center tab captions, including the labels for the time-shift example. It
    ''' assigns tpCallCenter.Text after General may already have set it, so the order of the two
    ''' calls decides the tab's final text.
    ''' </summary>
    Private Sub CallCenter()
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            Me.chkCCAutoAdjust.Text = "Enable Auto Adjust Format"
            Me.btnCCRefresh.Text = "Refresh"
            Me.gbCallCenter.Text = "Call cetner"
            Me.lblCCMaxDefer.Text = "Max Differ betweem Recorder server and callcenter: "
            Me.lblCCSec.Text = "Second(s)"
            Me.tpCallCenter.Text = "Call Center"
            Me.lblcCCShiftTimeExample.Text = "Result time example:"
            Me.lblcCC.Text = "Call Center:"
            Me.lblcRecorder.Text = "Recorder:"
        Else
            Me.chkCCAutoAdjust.Text = "تنظیم فرمت به صورت خودکار"
            Me.btnCCRefresh.Text = "بازیابی"
            Me.gbCallCenter.Text = "مرکز تلفن"
            Me.lblCCMaxDefer.Text = "حداکثر تفاوت زمانی بین مرکز تلفن و رکورد سرور "
            Me.lblCCSec.Text = "ثانیه"
            Me.tpCallCenter.Text = "مرکز تلفن"
            Me.lblcCCShiftTimeExample.Text = "مثالی  برای نتیجه زمانی:"
            Me.lblcCC.Text = "مرکز تلفن:"
            Me.lblcRecorder.Text = "رکوردر:"
        End If

    End Sub
    ''' <summary>
    ''' Sets the captions of the archive tab and its scheduler sub-tab. Besides text, it also
    ''' switches the note label's reading direction in each branch.
    ''' </summary>
    Private Sub ArchiveServer()
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            Me.tpArchiveServer.Text = "Archive"
            Me.btnRefreshArchive.Text = "&Archive refresh"
            Me.lblArchivePath.Text = "Archive path:"
            Me.lblMaxSqlRow.Text = "Max sql rows:"
            Me.lblMaxSqlRowrows.Text = "rows"
            Me.lblArchiveSize.Text = "Archive size:"
            Me.lblArchivesizebyte.Text = "byte(s)"
            Me.lblDelMinCall.Text = "Delete min call:"
            Me.lblDelMinCallSec.Text = "sec(s)"
            Me.chkWithAccess.Text = "With access"
            Me.chkWithPlayer.Text = "With player"
            Me.chkCodeMP3.Text = "code mp3"
            Me.chkFaxDetection.Text = "Fax detection"
            Me.chkFaxDecoding.Text = "Fax decoding"
            Me.btnArchiveSave.Text = "&Save changes"
            ' The note is built from two parts joined by vbCrLf, so the heading and the message
            ' appear on separate lines within the label.
            Me.lblArchiveNote.Text = "Note:" + vbCrLf + "new setting will not take effect until restarting the NorvivexArchive Service."
            ' RightToLeft is set explicitly in each branch. Otherwise, after switching from
            ' Persian to English, the label would keep right-to-left layout.
            Me.lblArchiveNote.RightToLeft = Windows.Forms.RightToLeft.No
            ' lblcSchedulerCreator is assigned more than once in this branch. Only the last
            ' assignment, further down, remains on screen.
            Me.lblcSchedulerCreator.Text = "Creator:"
            Me.lblcSchedulerCreator.Text = "Editor:"
            Me.lblcSchedulestartTime.Text = "Start time:"
            Me.lblcScheduleStopTime.Text = "Stop time:"
            Me.lblcSchedulerDescriontion.Text = "Description:"
            Me.lblcSelectOfflineService.Text = "Select Service name:"
            Me.chkSchedulerAllWeekday.Text = "َAll Weekday"
            Me.chkSchedulerSaturday.Text = "Saturday"
            Me.chkSchedulerSunday.Text = "Sunday"
            Me.chkSchedulerMonday.Text = "Monday"
            Me.chkSchedulerTuesday.Text = "Tuesday"
            Me.chkSchedulerWednesday.Text = "Wednesday"
            Me.chkSchedulerThursday.Text = "Thursday"
            Me.chkSchedulerFriday.Text = "Friday"
            Me.btnAddSchedule.Text = "Add scheduler"
            Me.btnSchedulerRemove.Text = "Remove"
            Me.btnSchedulerNew.Text = "New scheduler"
            Me.lblcSchedulerCreator.Text = "Creator:"
            Me.lblcSchedulerLastEdited.Text = "Last Edited:"
            Me.tbScheduler.Text = "Service Scheduler"
            Me.tbArchiveGeneralSetting.Text = "General setting"

            ' The refresh button is captioned as an apply action in both languages, so its label
            ' describes applying the schedule rather than reloading it.
            Me.btnScheduleRefresh.Text = "Apply"
        Else
            Me.tpArchiveServer.Text = "آرشیو"
            Me.btnRefreshArchive.Text = "بروز رسانی آرشیو"
            Me.lblArchivePath.Text = "مسیر آرشیو"
            Me.lblMaxSqlRow.Text = "حداکثر رکوردها "
            Me.lblMaxSqlRowrows.Text = "ردیف"
            Me.lblArchiveSize.Text = "حجم آرشیو"
            Me.lblArchivesizebyte.Text = "بایت"
            Me.lblDelMinCall.Text = "حد اقل زمان مکالمه"
            Me.lblDelMinCallSec.Text = "ثانیه"
            Me.chkWithAccess.Text = "Access همراه با فایل"
            Me.chkWithPlayer.Text = "همرا با پخش کننده"
            Me.chkCodeMP3.Text = "code mp3"
            Me.chkFaxDetection.Text = "تشخیص فکس"
            Me.chkFaxDecoding.Text = "tif تبدیل فکس به فایل"
            Me.btnArchiveSave.Text = "ذخیره تغییرات"
            ' In the Persian branch the direction is set before the text, so the mixed Persian and
            ' Latin note is laid out right to left.
            Me.lblArchiveNote.RightToLeft = Windows.Forms.RightToLeft.Yes
            Me.lblArchiveNote.Text = "توجه:" + vbCrLf + "تغییرات تا Restart سرویس NorvivexArchive اعمال نخواهد شد."
            ' As in the English branch, lblcSchedulerCreator is assigned several times here. The
            ' final assignment is the one that remains.
            Me.lblcSchedulerCreator.Text = "ایجاد کننده:"
            Me.lblcSchedulerCreator.Text = "تغییر دهنده:"
            Me.lblcSchedulerDescriontion.Text = "توضیحات:"

            Me.lblcSchedulestartTime.Text = "زمان شروع:"
            Me.lblcScheduleStopTime.Text = "زمان پایان:"
            Me.lblcSelectOfflineService.Text = "لطفا نام سرویس مورد نظر را انتخاب کنید:"
            Me.chkSchedulerAllWeekday.Text = "تمام روزهای هفته"
            Me.chkSchedulerSaturday.Text = "شنبه"
            Me.chkSchedulerSunday.Text = "یکشنبه"
            Me.chkSchedulerMonday.Text = "دوشنبه"
            Me.chkSchedulerTuesday.Text = "سه شنبه"
            Me.chkSchedulerWednesday.Text = "چهارشنبه"
            Me.chkSchedulerThursday.Text = "پنجشنبه"
            Me.chkSchedulerFriday.Text = "جمعه"
            Me.btnAddSchedule.Text = "اضافه"
            Me.btnSchedulerRemove.Text = "حذف"
            Me.btnSchedulerNew.Text = "جدید"
            Me.lblcSchedulerCreator.Text = "ایجاد کننده:"
            Me.lblcSchedulerLastEdited.Text = "آخرین ویرایش:"

            Me.tbScheduler.Text = "زمانبندی سرویسها"
            Me.tbArchiveGeneralSetting.Text = "عمومی"
            Me.btnScheduleRefresh.Text = "اعمال"
        End If

    End Sub
    ''' <summary>
    ''' Sets the captions for the users and permissions tab, its permission sub-tabs, and the
    ''' cartable grid headers. It reads dgv.Columns by fixed positions 0 to 5, so the grid must
    ''' already have at least six columns, otherwise indexing throws.
    ''' </summary>
    Private Sub Security()
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            Me.tpSecurity.Text = "Users"
            Me.btnChangePass.Text = "Change your password"
            Me.btnNewUser.Text = "New user  F3"
            Me.lblcUserName.Text = "User name"
            Me.btnSaveUser.Text = "Save"
            Me.btnRemUser.Text = "Remove user  Del"
            Me.gbPermissions.Text = "Permission"
            Me.chkFullControl.Text = "Full control"
            Me.chkAcOnliePlay.Text = "Access to onlineplay"
            Me.chkAcSetting.Text = "Access to setting"
            Me.tbAllRecords.Text = "Records List"
            Me.tbPhoneBook.Text = "Phone Book"
            ' In a CheckBox or Label caption, && displays as a single ampersand, because a lone &
            ' would be treated as an access-key marker.
            Me.tbUserSecurity.Text = "User && security"
            Me.tbFax.Text = "Fax"
            Me.tbCallCenter.Text = "Call Center"
            Me.tbCartables.Text = "Cartables"
            Me.chkSAll.Text = "All"
            Me.chkSCreate.Text = "Create && Edit"
            Me.chkSRemove.Text = "Remove"
            Me.chkRLAll.Text = "All"
            Me.chkRLRead.Text = "Read"
            Me.chkRLDelete.Text = "Delete && Lock"
            Me.chkRLEdit.Text = "Edit"
            Me.chkRLPlay.Text = "Play"
            Me.chkFaxAll.Text = "All"
            Me.chkFaxRead.Text = "Read"
            Me.chkFaxDelete.Text = "Delete && Lock"
            Me.chkFaxEdit.Text = "Edit"
            Me.chkFaxPlay.Text = "Play"
            Me.chkCCAll.Text = "All"
            Me.chkCCRead.Text = "Read"
            Me.chkCcDelete.Text = "Delete"
            Me.chkCCEdit.Text = "Edit"
            Me.chkCCPlay.Text = "Play"
            Me.chkPBAll.Text = "All"
            Me.chkPBRead.Text = "Read"
            Me.chkPBEdit.Text = "Edit"
            Me.chkPBDelete.Text = "Delete"
            ' The header texts assume a fixed column order: name, All, Read, Edit, Delete and
            ' Lock, then Play. If the designer columns are reordered, these captions will no
            ' longer match the data beneath them.
            Me.dgv.Columns(0).HeaderText = "Cartable name"
            Me.dgv.Columns(1).HeaderText = "All"
            Me.dgv.Columns(2).HeaderText = "Read"
            Me.dgv.Columns(3).HeaderText = "Edit"
            Me.dgv.Columns(4).HeaderText = "Delete && Lock"
            Me.dgv.Columns(5).HeaderText = "Play"
            Me.chkHardwareMaintenance.Text = "Access to HardwareMaintenance"
            Me.chkRLStatus.Text = "Access to Recorder Status"
            Me.chkAccessToServiceManager.Text = "Access to Service Monitoring"
            Me.chkAccesstoProgramFolder.Text = "Access to Program Folder"
            Me.chkAccessToLog.Text = "Access to Log File"
            Me.chkWebSetting.Text = "Access to Web Setting"
            Me.lblcPassword.Text = "Password"
            Me.chkChangePassword.Text = "Can change password"
            Me.chkAddCartable.Text = "Access to Edit Cartables"
            Me.btnCopyAccesses.Text = "Copy Accesses"
            Me.btnPasteAccess.Text = "Paste Accesses"
            Me.chkAccessToIconWindows.Text = "Access to IconWindow"
            Me.chkPBLimited.Text = "Limited"
        Else
            ' The Persian branch sets the same controls in a different order. Order does not
            ' matter here, since each control is assigned only once.
            Me.chkPBLimited.Text = "محدود"
            Me.lblcPassword.Text = "رمز ورود"
            Me.tpSecurity.Text = "کاربران"
            Me.chkChangePassword.Text = "دسترسی به تغییر رمز ورود"
            Me.btnChangePass.Text = "تغییر رمز کاربر فعال"
            Me.btnNewUser.Text = "کاربر جدید F3"
            Me.btnSaveUser.Text = "ذخیره"
            Me.lblcUserName.Text = "نام کاربر"
            Me.btnRemUser.Text = "حذف کاربر  Del"
            Me.gbPermissions.Text = "دسترسی"
            Me.chkFullControl.Text = "دسترسی کامل"
            Me.chkAcOnliePlay.Text = "دسترسی به پخش همزمان"
            Me.chkAcSetting.Text = "دسترسی به تنظیمات"
            Me.chkAddCartable.Text = "دسترسی به ویرایش کارتابلها"
            Me.tbAllRecords.Text = "لیست رکوردها"
            Me.tbPhoneBook.Text = "دفترچه تلفن"
            Me.tbUserSecurity.Text = "کاربران و امنیت"
            Me.tbFax.Text = "فکس"
            Me.tbCallCenter.Text = "مرکز تلفن"
            Me.tbCartables.Text = "کارتابلها"
            Me.chkSAll.Text = "همه"
            Me.chkSCreate.Text = "ایجاد و ویرایش"
            Me.chkSRemove.Text = "حذف"
            Me.chkRLAll.Text = "همه"
            Me.chkRLRead.Text = "مشاهده"
            Me.chkRLDelete.Text = "حذف و قفل"
            Me.chkRLEdit.Text = "ویرایش"
            Me.chkRLPlay.Text = "پخش"
            Me.chkFaxAll.Text = "همه"
            Me.chkFaxRead.Text = "مشاهده"
            Me.chkFaxDelete.Text = "حذف و قفل"
            Me.chkFaxEdit.Text = "ویرایش"
            Me.chkFaxPlay.Text = "پخش"
            Me.chkCCAll.Text = "همه"
            Me.chkCCRead.Text = "مشاهده"
            Me.chkCcDelete.Text = "حذف"
            Me.chkCCEdit.Text = "ویرایش"
            Me.chkCCPlay.Text = "پخش"
            Me.chkPBAll.Text = "همه"
            Me.chkPBRead.Text = "مشاهده"
            Me.chkPBEdit.Text = "ویرایش"
            Me.chkPBDelete.Text = "حذف"
            Me.dgv.Columns(0).HeaderText = "نام کارتابل"
            Me.dgv.Columns(1).HeaderText = "همه"
            Me.dgv.Columns(2).HeaderText = "مشاهده"
            Me.dgv.Columns(3).HeaderText = "ویرایش"
            ' The Persian header for column 4 shows only Delete, while the matching check boxes in
            ' this branch include Lock.
            Me.dgv.Columns(4).HeaderText = "حذف"
            Me.dgv.Columns(5).HeaderText = "پخش"
            Me.chkHardwareMaintenance.Text = "دسترسی به مراقبت سخت افزار"
            Me.chkRLStatus.Text = "دسترسی به وضعیت ضبط"
            Me.chkAccessToServiceManager.Text = "دسترسی به کنترل سرویسها"
            Me.chkAccesstoProgramFolder.Text = "دسترسی به پوشه برنامه"
            Me.chkAccessToLog.Text = "برنامه Log دسترسی به"
            Me.chkWebSetting.Text = "WebSetting دسترسی به"
            Me.chkAccessToIconWindows.Text = "دسترسی به پنجره تماس"
        End If

    End Sub
    ''' <summary>
    ''' Sets the recorder-server tab caption and the text of its refresh button in the selected
    ''' language.
    ''' </summary>
    Private Sub DBMgmt()
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            Me.tpEnterprise.Text = "Recorder Server"
            Me.btnDBApply.Text = "Refresh"
        Else
            Me.tpEnterprise.Text = "رکوردر سرور"
            Me.btnDBApply.Text = "بروز رسانی"
        End If

    End Sub
    ''' <summary>
    ''' Sets the captions of the servers, cards and channels group and its controls. It uses the
    ''' same English-or-Persian test as the other routines.
    ''' </summary>
    Private Sub advanced()
        If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
            Me.gbCardChannel.Text = "Servers && cards && Channels"
            Me.lblcCards.Text = "Card && Channels"
            Me.btntvRefresh.Text = "Refresh"
            Me.chkAllChannel.Text = "All"
            Me.chkNoChannel.Text = "No Channel"
        Else
            Me.gbCardChannel.Text = "سرورها، کارتها و کانالها"
            Me.lblcCards.Text = "کارتها و کانالها"
            Me.btntvRefresh.Text = "بروز رسانی"
            Me.chkAllChannel.Text = "همه"
            Me.chkNoChannel.Text = "هیچکدام"
        End If

    End Sub
End Class
