' Handles the MDI main window's menu and toolbar commands. Several handlers write a "Load" entry
' through clsLogin, and some first check personnel access. Each then opens a form from another
' library as an MDI child, passing the connection string, user id and access or password string.
' The title is built from four shared segments: system name, user name, active-form caption and
' date. A handler that changes a segment redraws the title only while Timer1 is off, because
' Timer1_Tick rewrites the title with the clock on every tick. Timer2_Tick polls for reminders due
' at the current date and minute and shows one frmAlarmTime popup for each.
Imports Norvivex4ChangePass
Imports Norvivex3Personnel
Imports EvlaNix


Imports Norvivex3RepPersonnelStrap

Imports Norvivex4RepFinance2
Imports Norvivex3DBManagement


Imports Norvivex3RepFinanceContrast

Imports Norvivex3RepVersion

Imports Norvivex3Report

Imports Norvivex3DynamicComments

Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the open company-and-person form's contact-record event reaches
    ''' CompanyPerson_ShowContactRecords. Assigning a new instance moves the handler to that
    ''' instance, so only the latest form's events are forwarded.
    ''' </summary>
    Private WithEvents m_frmCompanyPerson As CydeLin.frmCompanyPerson

    Private Sub toolRepVersion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles toolRepVersion.Click
        Try

            ' chActiveForm always keeps the latest caption, even when it is not displayed, so
            ' ActiveFormToolStripMenuItem can restore it later.
            chActiveForm = "    *******    نسخه های نصب شده برنامه    ******              "
            Dim lg As New BravoVioClass.clsLogin
            ' Records the Windows user name, the form key "repVersion" and the action "Load"
            ' against the application user id.
            lg.Save(iUserId, sConnect, My.User.Name, "repVersion", "Load", "نسخه های نصب شده برنامه")
            ' The title's form segment takes the new caption only while ToolBarToolStripMenuItem
            ' is checked; otherwise the previous or blank segment stays.
            If ToolBarToolStripMenuItem.Checked = True Then
                sActiveForm = chActiveForm
            End If
            ' While Timer1 runs, the next tick redraws the title with the time appended, so
            ' setting it here would only be overwritten.
            If Timer1.Enabled = False Then
                Me.Text = sSysName & sUserName & sActiveForm & sDate
            End If
            Dim frm As New Norvivex3RepVersion.repVersion(sConnect, iUserId, sUserAccess)
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub toolOpacity_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles toolOpacity.SelectedIndexChanged
        ' Val reads the leading number of the item text, and dividing by 100 maps a percentage to
        ' the 0–1 Opacity range, e.g. "80" gives 0.8; text with no leading digits gives 0.
        Me.Opacity = Val(toolOpacity.SelectedItem) / 100
    End Sub

    Private Sub toolRepFinance_Click(ByVal sender As Object, ByVal e As EventArgs) Handles toolRepFinance.Click
    End Sub

    Private Sub toolRepFinanceContrast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles toolRepFinanceContrast.Click
        Try
            Dim clsAccess As New BravoVioClass.clsPersonnelAccess
            ' When Access returns False, the handler returns before any log entry, caption change
            ' or form creation.
            If Not clsAccess.Access(iUserId, sConnect, sUserAccess, "repFinanceContrast", "گزارش اسناد مالی") Then Return

            chActiveForm = "       *******    گزارش مغایرت اسناد مالی    ******              "
            Dim lg As New BravoVioClass.clsLogin
            lg.Save(iUserId, sConnect, My.User.Name, "repFinanceContrast", "Load", "گزارش مغایرت اسناد مالی")

            If ToolBarToolStripMenuItem.Checked = True Then
                sActiveForm = chActiveForm
            End If
            If Timer1.Enabled = False Then
                Me.Text = sSysName & sUserName & sActiveForm & sDate
            End If
            Dim frm As New Norvivex3RepFinanceContrast.repFinanceContrast(sConnect, iUserId, sUserAccess)
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub toolDocType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles toolDocType.Click
        ' Unlike the other openers, this one has no Try block and writes no log entry. Any
        ' exception from the form's constructor goes to the caller of the event.
        chActiveForm = "       *******       معرفي نوع اسناد           *******              "
        If ToolBarToolStripMenuItem.Checked = True Then
            sActiveForm = chActiveForm
        End If
        If Timer1.Enabled = False Then
            Me.Text = sSysName & sUserName & sActiveForm & sDate
        End If
        ' The same general form class is used with the key "DocType" passed as its fourth
        ' argument.
        Dim frm2 As New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "DocType")
        frm2.MdiParent = Me
        frm2.Show()
    End Sub

    Private Sub DBManage()
        Try
            chActiveForm = "       *******      مدیریت پایگاه اطلاعات              *******              "

            Dim lg As New BravoVioClass.clsLogin
            ' The log key "frmRepair" differs from the class that is opened below; log queries
            ' that filter by key must use this string.
            lg.Save(iUserId, sConnect, My.User.Name, "frmRepair", "Load", "مدیریت پایگاه اطلاعات")

            If ToolBarToolStripMenuItem.Checked = True Then
                sActiveForm = chActiveForm
            End If
            If Timer1.Enabled = False Then
                Me.Text = sSysName & sUserName & sActiveForm & sDate
            End If
            Dim frm As New Norvivex3DBManagement.frmDBManagement(sConnect, iUserId, sUserAccess)
            frm.MdiParent = Me
            frm.Show()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub frmPersonnelDes()

        Dim clsAccess As New BravoVioClass.clsPersonnelAccess
        ' This method has no Try block, so a failure in the access check or in the form's
        ' constructor reaches whoever called it.
        If Not clsAccess.Access(iUserId, sConnect, sUserAccess, "frmPersonnel", "پرسنل شرکت") Then Return

        chActiveForm = "       *******      پرسنل شرکت              *******              "
        If ToolBarToolStripMenuItem.Checked = True Then
            sActiveForm = chActiveForm
        End If
        If Timer1.Enabled = False Then
            Me.Text = sSysName & sUserName & sActiveForm & sDate
        End If
        Dim frm As New Norvivex3Personnel.frmPersonnel(sConnect, iUserId, sUserAccess)
        ' Calling Show on a disposed form throws, so an instance already disposed when its
        ' constructor returns is closed instead of being attached and shown.
        If frm.IsDisposed Then
            frm.Close()
        Else
            frm.MdiParent = Me
            frm.Show()
        End If
    End Sub

    Private Sub CompanyPerson_ShowContactRecords(ByVal strWhere As String) Handles m_frmCompanyPerson.m_evtShowCantactRecord

        ' Re-raises the child's filter string unchanged as this window's own event, so subscribers
        ' need only know mdiMain.
        RaiseEvent m_evtShowContactRecords(strWhere)
    End Sub

    Private Sub frmCompanyPerson_Tree()

        Dim clsAccess As New BravoVioClass.clsPersonnelAccess

        If Not clsAccess.Access(iUserId, sConnect, sUserAccess, "frmCompanyPerson", " شرکت ها و افراد") Then Return

        chActiveForm = "       *******        شرکت ها و افراد      *******              "

        If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
        ' Written in single-line If form; the logic matches the block form in the other handlers.
        If Timer1.Enabled = False Then Text = sSysName & sUserName & sActiveForm & sDate

        ' Receives sUserPasswordDll, not sUserAccess, unlike the other forms opened here.
        m_frmCompanyPerson = New CydeLin.frmCompanyPerson(sConnect, iUserId, sUserPasswordDll)
        If m_frmCompanyPerson.IsDisposed Then
            m_frmCompanyPerson.Close()
        Else
            m_frmCompanyPerson.MdiParent = Me
            m_frmCompanyPerson.Show()
        End If

    End Sub



    Private Sub btnChangePassword_Click(ByVal sender As Object, ByVal e As EventArgs) Handles toolChangePassword.Click, btnChangePassword.Click
        Try

            ' This handler never copies chActiveForm into sActiveForm, so a redrawn title still
            ' shows the previously active form's caption.
            chActiveForm = "       *******       تغییر رمز              *******              "
            Dim lg As New BravoVioClass.clsLogin
            lg.Save(iUserId, sConnect, My.User.Name, "frmChangePas", "Load", "تغییر رمز")

            If Timer1.Enabled = False Then
                Me.Text = sSysName & sUserName & sActiveForm & sDate
            End If
            Dim clsTele As New Norvivex4ChangePass.clsNorvivex4ChangePass
            ' The change-password logic runs through the class's Main method rather than as an MDI
            ' child form.
            clsTele.Main(sConnect, iUserId, sUserPasswordDll, 1)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnQuite_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Private Sub btnPersonnelStrap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles toolPersonnelStrap.Click, btnPersonnelStrap.Click
        Try

            chActiveForm = "       *******                فیش حقوقی           *******              "
            Dim lg As New BravoVioClass.clsLogin
            lg.Save(iUserId, sConnect, My.User.Name, "frmPersonnelStrap", "Load", "فیش حقوقی")
            If ToolBarToolStripMenuItem.Checked = True Then
                sActiveForm = chActiveForm
            End If
            If Timer1.Enabled = False Then
                Me.Text = sSysName & sUserName & sActiveForm & sDate
            End If
            Dim Frm As New EvlaNix.frmPersonnelStrap(sConnect, iUserId, sUserAccess)
            Frm.MdiParent = Me
            Frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnProduct_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProduct.Click
        Try
            Dim Frm As New frmReport(sConnect, iUserId, sUserAccess)
            Frm.MdiParent = Me
            Frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReport.Click
        Try

        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\frmHoliday", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub SysNameToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SysNameToolStripMenuItem.Click
        ' The unchecked value is a run of spaces, so the other segments stay roughly where they
        ' were instead of shifting left.
        If SysNameToolStripMenuItem.Checked = True Then
            sSysName = "  سیستم مدیریت اطلاعات"
        Else
            sSysName = "                   "
        End If
        If Timer1.Enabled = False Then
            Me.Text = sSysName & sUserName & sActiveForm & sDate
        End If

    End Sub

    Private Sub UserNameToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UserNameToolStripMenuItem.Click
    End Sub

    Private Sub TimeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TimeToolStripMenuItem.Click
        ' The timer simply follows the menu check. When it stops, the static title is written at
        ' once, because no later tick would remove the clock suffix.
        Timer1.Enabled = TimeToolStripMenuItem.Checked
        If Timer1.Enabled = False Then
            Me.Text = sSysName & sUserName & sActiveForm & sDate
        End If
    End Sub

    Private Sub ActiveFormToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ActiveFormToolStripMenuItem.Click
        If ActiveFormToolStripMenuItem.Checked = True Then
            sActiveForm = chActiveForm
        Else
            ' Blanks only the displayed segment; chActiveForm is kept for when the item is checked
            ' again.
            sActiveForm = "                                                                        "
        End If
        If Timer1.Enabled = False Then
            Me.Text = sSysName & sUserName & sActiveForm & sDate
        End If

    End Sub

    Private Sub DateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DateToolStripMenuItem.Click
        If DateToolStripMenuItem.Checked = True Then
            ' The "####/##/##" custom numeric format inserts literal slashes, e.g. 12345678
            ' becomes "1234/56/78". chDay is placed in front of it.
            sDate = "   " & chDay & " " & iFarsiDate.ToString("####/##/##") & "  "
        Else
            sDate = "                        "
        End If
        If Timer1.Enabled = False Then
            Me.Text = sSysName & sUserName & sActiveForm & sDate
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick


        Try
            ' The time is appended as seconds, minutes, hours without zero padding, e.g. 9:05:07
            ' gives "7 :5 :9". Any exception is swallowed, so a failed tick leaves the title
            ' unchanged.
            Me.Text = sSysName & sUserName & sActiveForm & sDate & Now.TimeOfDay.Seconds & " :" & Now.TimeOfDay.Minutes & " :" & Now.TimeOfDay.Hours
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer2.Tick
        Try
            Dim j As Integer

            ' Show_Msg runs on every tick, before the reminder lookup and whatever that lookup
            ' returns.
            Show_Msg()
            Dim objAlarm As New clsAlarm
            ' Builds the current time as zero-padded HH:mm, e.g. hour 9 and minute 5 give "09:05".
            ' The lookup gets the formatted date and this minute.
            Dim chAlarmTime As String = objAlarm.Load_AlarmTime(iUserId, sConnect, iFarsiDate.ToString("####/##/##"), IIf(Now.Hour < 10, "0" & Now.Hour, Now.Hour) & ":" & IIf(Now.Minute < 10, "0" & Now.Minute, Now.Minute))

            ' "Z1" and "Error" are the two results treated as "nothing to show"; any other string
            ' is parsed as records.
            If chAlarmTime = "Z1" Or chAlarmTime = "Error" Then Exit Sub

            ' Records are separated by "~" and fields by "|". Field 0 is an optional header line,
            ' field 1 the message and field 2 the time label.
            Dim AlarmTime() As String = Split(chAlarmTime, "~")
            Dim ch() As String

            ' The loop stops one element short of the last, so text after the final "~" is never
            ' shown. For example, "a|b|c~d|e|f~" splits into three parts and gives two popups.
            For j = 0 To UBound(AlarmTime) - 1
                Dim m As New frmAlarmTime
                ch = Split(AlarmTime(j), "|")

                If ch(0) <> "" Then
                    m.lbl.Text = m.lbl.Text & ch(0) & vbCrLf
                End If
                m.lbl.Text = m.lbl.Text & ch(1) & vbCrLf
                m.lblTime1.Text = ch(2)
                ' The main form's Tag serves as a running reminder counter that persists across
                ' ticks and drives each popup's number and position.
                Me.Tag = Me.Tag + 1
                m.lblNo.Text = "یادآوری:" & Me.Tag
                Dim k As Integer = Me.Tag
                m.Tag = Me.Tag
                ' Counters 1 to 6 use the default left position. The groups 7–12, 13–18, 19–24 and
                ' 25–30 each move to another column, and k restarts at 1 in each group. Counter
                ' 31 takes the first row of the default column and sets the counter back to 1, so
                ' the next reminder takes the second row.
                Select Case Me.Tag
                    Case Is < 7
                    Case Is < 13
                        k = Me.Tag - 6
                        m.Left = m.Width + 20
                    Case Is < 19
                        k = Me.Tag - 12
                        m.Left = m.Width * 2 + 40
                    Case Is < 25
                        k = Me.Tag - 18
                        m.Left = 200
                    Case Is < 31
                        k = Me.Tag - 24
                        m.Left = 500
                    Case Is > 30
                        k = 1
                        Me.Tag = 1
                End Select
                m.Text = m.lblNo.Text & " _ " & m.lblTime1.Text
                ' Each popup is placed 100 pixels per row below the main window's top. For
                ' example, counter 8 gives k = 2, so Top = Me.Top + 200 and Left = popup width +
                ' 20.
                m.Top = k * 100 + Me.Top
                m.Show()
                m.BringToFront()
                ' Plays a system beep, a VB beep, and the chimes file when it exists at that fixed
                ' Windows path, once per popup.
                System.Media.SystemSounds.Beep.Play()

                Beep()
                If IO.File.Exists("c:\Windows\Media\chimes.wav") Then My.Computer.Audio.Play("c:\Windows\Media\chimes.wav")

            Next j

        Catch ex As Exception
        End Try
    End Sub
End Class
