' mdiMain's Load and the handlers of its menu items that had none (missing from the first commit).
Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets what every window reads (the user's rights, the server's date and its day), the caption, the clock,
    ''' then shows the unread messages and today's reminders and starts the 30-second check of both.
    ''' </summary>
    Private Sub mdiMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim access As New BravoVioClass.clsPersonnelAccess
            ' sUserAccess is filled first because each menu handler below passes it to the window
            ' it opens.
            sUserAccess = access.Search_ENameType(iUserId, sConnect)
            Dim sql As New BravoVioClass.clsSQL
            Dim sFarsiDate As String = sql.SQLDateP(iUserId, sConnect)
            ' The server date loses its slashes and becomes one number; for example, 12345678 is
            ' split below into 12345678 \ 10000 = 1234, (12345678 \ 100) Mod 100 = 56 and 12345678
            ' Mod 100 = 78.
            iFarsiDate = Val(Replace(sFarsiDate, "/", ""))
            Dim pc As New Globalization.PersianCalendar
            ' The Persian parts become a Date only to find the weekday. If the parts are invalid,
            ' ToDateTime throws and control jumps to the Catch, so no messages, reminders or
            ' Timer2 follow.
            Dim d As Date = pc.ToDateTime(iFarsiDate \ 10000, (iFarsiDate \ 100) Mod 100, iFarsiDate Mod 100, 0, 0, 0, 0)
            chDay = Globalization.CultureInfo.GetCultureInfo("fa-IR").DateTimeFormat.GetDayName(d.DayOfWeek)
            If SysNameToolStripMenuItem.Checked Then sSysName = "  سیستم مدیریت اطلاعات"
            ' "####/##/##" puts the slashes back into the number for the caption; 12345678 reads
            ' "1234/56/78".
            If DateToolStripMenuItem.Checked Then sDate = "   " & chDay & " " & iFarsiDate.ToString("####/##/##") & "  "
            frmClosing()
            ' Timer1 runs only while the time item is checked, and OpenChild rewrites the caption
            ' itself only while Timer1 is off.
            Timer1.Enabled = TimeToolStripMenuItem.Checked
            StatusBarToolStripMenuItem.Checked = StatusStrip.Visible

            Show_Msg()
            Dim objAlarm As New clsAlarm
            Dim sAlarm As String = objAlarm.Load_Alarm(iUserId, sConnect, iFarsiDate.ToString("####/##/##"))
            ' An empty reply and "Error" both mean there is nothing to show, so the reminder
            ' window stays hidden.
            If sAlarm <> "" And sAlarm <> "Error" Then
                Dim Alarm() As String = Split(sAlarm, "~")
                ' Entries end with "~", so the last piece after the final "~" is empty and is
                ' skipped by stopping at UBound - 1. For example, "a|b|c~d|e|f~" splits into three
                ' pieces and gives two rows, with each entry's "|" fields filling the columns in
                ' order.
                For j As Integer = 0 To UBound(Alarm) - 1
                    m_frmAlarm.dgAlarm.Rows.Add(Split(Alarm(j), "|"))
                Next
                m_frmAlarm.MdiParent = Me
                m_frmAlarm.Show()
                m_frmAlarm.Tag = 1
            End If
            ' Timer2 starts only when everything above succeeded, so a failure earlier in Load
            ' leaves the periodic check off.
            Timer2.Enabled = True
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\mdiMain_Load", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub toolUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolUser.Click, btnUser.Click
        frmPersonnelDes()
    End Sub

    Private Sub toolDBManage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolDBManage.Click
        DBManage()
    End Sub

    Private Sub toolAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolAbout.Click
        ' The single about box is reused, and a new one is made only when none exists yet or the
        ' last one was disposed; ShowDialog(Me) keeps it modal over the main window.
        If m_frmAbout Is Nothing OrElse m_frmAbout.IsDisposed Then m_frmAbout = New frmAbout
        m_frmAbout.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens a window as a child of this one under the caption's label, as every menu item does; a failure goes to
    ''' the bug log under the handler's name.
    ''' </summary>
    Private Sub OpenChild(ByVal sLabel As String, ByVal sHandler As String, ByVal sender As Object, ByVal create As Func(Of Form))
        Try
            ' chActiveForm always takes the new label, but sActiveForm, and so the caption, takes
            ' it only while the toolbar item is checked.
            chActiveForm = "       *******      " & sLabel & "       *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            ' The window is built inside the Try, so an exception from its constructor is logged
            ' instead of escaping the click. The caption has already changed by then, even if
            ' construction fails.
            Dim frm As Form = create()
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\" & sHandler, "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try
    End Sub

    Private Sub toolCJobGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolCJobGroup.Click
        ' The four frm2 handlers differ only in their label and the last string argument passed to
        ' frm2.
        OpenChild("معرفی گروه های شغلی شرکت ها", "toolCJobGroup_Click", sender, Function() New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "CJobGroup"))
    End Sub

    Private Sub toolCity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolCity.Click
        OpenChild("معرفی شهر ها", "toolCity_Click", sender, Function() New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "City"))
    End Sub

    Private Sub toolProvince_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolProvince.Click
        OpenChild("معرفی استان ها", "toolProvince_Click", sender, Function() New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "Province"))
    End Sub

    Private Sub toolProvinceCity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolProvinceCity.Click
        OpenChild("معرفی پیش شماره تلفن شهر ها", "toolProvinceCity_Click", sender, Function() New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "ProvinceCity"))
    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button share this handler; sender, written to the bug log,
    ''' tells which of them was clicked.
    ''' </summary>
    Private Sub toolInternalTel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolInternalTel.Click, btnInternalTel.Click
        OpenChild("داخلی پرسنل", "toolInternalTel_Click", sender, Function() New frmInternalTel(sConnect, iUserId, sUserAccess))
    End Sub

    Private Sub toolNoteBook_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolNoteBook.Click, btnNoteBook.Click
        OpenChild("دفتر یادداشت", "toolNoteBook_Click", sender, Function() New frmNoteBook(sConnect, iUserId, sUserAccess))
    End Sub

    Private Sub toolMeeting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolMeeting.Click
        OpenChild("تعیین مدت زمان جلسه", "toolMeeting_Click", sender, Function() New frmMeeting(sConnect, iUserId, sUserAccess))
    End Sub
End Class
