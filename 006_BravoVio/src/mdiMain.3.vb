' Toolbar click handlers of the main MDI window, each opening one child form from an external
' library inside this window. Most handlers run the same sequence. An optional permission check
' through clsPersonnelAccess comes first. Then the caption is stored in chActiveForm, copied into
' sActiveForm when ToolBarToolStripMenuItem is checked, and the window title is rebuilt when
' Timer1 is stopped. Finally the form is built from the shared sConnect, iUserId and sUserAccess
' values, given this window as MdiParent, and shown. Some handlers also record the opening through
' clsLogin. Exceptions go to bug.Save, to a message box, or are not caught, depending on the
' handler.
Imports BravoVioClass
Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form

#Region "toolstrip"
    ''' <summary>
    ''' Opens the generic frm2 form in "Inventory" mode. The fourth constructor argument is the only
    ''' difference between this handler and toolCompanyUnit_Click, toolCustLevel_Click,
    ''' toolPJobTitle_click and toolProject_Click. No permission check is made before the form is
    ''' created.
    ''' </summary>
    Private Sub toolInventory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolInventory.Click
        Try
            ' chActiveForm always receives the caption, but sActiveForm follows it only when
            ' ToolBarToolStripMenuItem is checked. With the item unchecked, the title keeps the
            ' previous caption.
            chActiveForm = "       *******         معرفي انبار           *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            ' The title is rebuilt only while Timer1 is stopped; while it runs, this handler
            ' leaves Me.Text untouched. The parts are joined in order: system name, user name,
            ' caption, date.
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmInventory As New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "Inventory")
            ' Setting MdiParent before Show makes the form open inside this window's client area
            ' rather than as a separate top-level window.
            frmInventory.MdiParent = Me
            frmInventory.Show()
        Catch ex As Exception
            ' Any failure in construction or showing goes to bug.Save. The location passed is this
            ' window's title plus the handler name, along with the sender text, so nothing is
            ' shown to the user from here.
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\toolInventory_Click", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Same sequence as toolInventory_Click, with "CompanyUnit" as the mode key for frm2.
    ''' </summary>
    Private Sub toolCompanyUnit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCompanyUnit.Click
        Try
            chActiveForm = "       *******      معرفي واحدهای شرکت       *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmCompanyUnit As New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "CompanyUnit")
            frmCompanyUnit.MdiParent = Me
            frmCompanyUnit.Show()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\toolCompanyUnit_Click", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Same sequence as toolInventory_Click, with "CustLevel" as the mode key.
    ''' </summary>
    Private Sub toolCustLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCustLevel.Click
        Try
            chActiveForm = "       *******     معرفی سطوح مشتریان        *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmCustLevel As New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "CustLevel")
            frmCustLevel.MdiParent = Me
            frmCustLevel.Show()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\toolCustLevel_Click", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Same sequence with "PJobTitle" as the mode key; the location passed to bug.Save keeps the
    ''' lower-case "click" of the method name.
    ''' </summary>
    Private Sub toolPJobTitle_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolPJobTitle.Click
        Try
            chActiveForm = "       *******         معرفي سمت ها           *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmPJobTitle As New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "PJobTitle")
            frmPJobTitle.MdiParent = Me
            frmPJobTitle.Show()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\toolPJobTitle_click", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Permission is checked first; a result of 0 from Access ends the handler before the title or
    ''' any form is touched.
    ''' </summary>
    Private Sub toolOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolOptions.Click
        Dim access As New clsPersonnelAccess
        If access.Access(iUserId, sConnect, sUserAccess, "frmOptions", "تنظیمات سیستم") = 0 Then Exit Sub
        chActiveForm = "       *******       تنظیمات سیستم          *******              "
        If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
        If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
        Dim frmOptions As New Norvivex3IMSSystemOptions.frmOptions(sConnect, iUserId, sUserAccess)
        ' The frmOptions constructor can leave the instance disposed; if so, it is closed and
        ' never shown. There is no Try block, so exceptions reach the caller of the event.
        If frmOptions.IsDisposed = False Then
            Dim mdiChildForm As Form = frmOptions
            mdiChildForm.MdiParent = Me
            mdiChildForm.Show()
        Else
            frmOptions.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Maps the combo box index to the toolbar's docking edge: 0 top, 1 bottom, 2 left, 3 right, 4
    ''' fill. For example, selecting the third entry (index 2) docks the strip on the left. Any
    ''' other index, including -1 when nothing is selected, leaves the current Dock value unchanged.
    ''' </summary>
    Private Sub toolSCript_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolSCript.SelectedIndexChanged
        Select Case toolSCript.SelectedIndex
            Case 0
                Me.ToolStrip.Dock = DockStyle.Top
            Case 1
                Me.ToolStrip.Dock = DockStyle.Bottom
            Case 2
                Me.ToolStrip.Dock = DockStyle.Left
            Case 3
                Me.ToolStrip.Dock = DockStyle.Right
            Case 4
                Me.ToolStrip.Dock = DockStyle.Fill
        End Select
    End Sub

    ''' <summary>
    ''' Forwards to btnQuite_Click with the same sender and event arguments, so quitting runs the
    ''' same code as that button.
    ''' </summary>
    Private Sub toolQuite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnQuite_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Opens frmTree in "frmByLaw2" mode after a permission check on the same key, with no Try
    ''' block around it.
    ''' </summary>
    Private Sub toolBylaw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolByLaw.Click
        Dim access As New clsPersonnelAccess
        If access.Access(iUserId, sConnect, sUserAccess, "frmByLaw2", "تنظیم آیین نامه") = 0 Then Exit Sub
        chActiveForm = "       *******       تنظیم آیین نامه      *******              "
        If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
        If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
        Dim frmBylaw As New Norvivex4GeneralTree.frmTree(sConnect, iUserId, sUserAccess, "frmByLaw2")
        ' The early exit needs both conditions: the constructor left the form disposed, and its
        ' Text equals the title passed to Access. If either fails, execution falls through and the
        ' instance is attached and shown.
        If frmBylaw.IsDisposed = True Then
            If frmBylaw.Text = "تنظیم آیین نامه" Then
                frmBylaw.Close()
                Exit Sub
            End If
        End If
        Dim mdiControl As Form = frmBylaw
        mdiControl.MdiParent = Me
        mdiControl.Show()
    End Sub

    ''' <summary>
    ''' Public, and also handles btnBylawView.Click, so the viewer opens from both the toolbar and
    ''' the button. It has no permission check; instead, the opening is recorded through
    ''' clsLogin.Save under the "frmByLaw1" key before the form is built.
    ''' </summary>
    Public Sub toolBylawView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolBylawView.Click, btnBylawView.Click
        chActiveForm = "              *******     مشاهده آیین نامه       *******              "
        If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
        If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
        Dim login As New clsLogin
        login.Save(iUserId, sConnect, My.User.Name, "frmByLaw1", "Load", "مشاهده آیین نامه")
        ' Unlike the other handlers, the third argument here is sUserPasswordDll instead of
        ' sUserAccess. The mode key "frmByLaw1" selects a different mode of the same frmTree class
        ' used by toolBylaw_Click.
        Dim frmBylaw As New Norvivex4GeneralTree.frmTree(sConnect, iUserId, sUserPasswordDll, "frmByLaw1")
        Dim mdiControl As Form = frmBylaw
        mdiControl.MdiParent = Me
        mdiControl.Show()

    End Sub

    ''' <summary>
    ''' Both the toolbar item and btnCompanyPerson delegate to frmCompanyPerson_Tree, so their
    ''' behaviour lives in that single method.
    ''' </summary>
    Private Sub toolCompanyPerson_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCompanyPerson.Click, btnCompanyPerson.Click
        frmCompanyPerson_Tree()
    End Sub

    ''' <summary>
    ''' Permission check and caption come first. repQuarantine is then shown unless its constructor
    ''' disposed it, in which case it is closed and the handler returns.
    ''' </summary>
    Private Sub toolRepQuarantine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRepQuarantine.Click
        Dim access As New clsPersonnelAccess
        If access.Access(iUserId, sConnect, sUserAccess, "repQuarantine", "گزارش مالکیت مشتری ها") = 0 Then Exit Sub
        chActiveForm = "       *******     گزارش مالکیت مشتری ها       *******              "
        If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
        If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
        Dim frmrepQuarantine As New Norvivex3RepQuarantine.repQuarantine(sConnect, iUserId, sUserAccess)
        If frmrepQuarantine.IsDisposed = False Then
            Dim mdiControl As Form = frmrepQuarantine
            mdiControl.MdiParent = Me
            mdiControl.Show()
        Else
            frmrepQuarantine.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a colour, applied only on an OK result. Both the form and the toolColor
    ''' button take the colour, so the button reflects the current background.
    ''' </summary>
    Private Sub toolColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolColor.Click
        Dim dialog As New ColorDialog
        dialog.ShowHelp = True
        If dialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Me.BackColor = dialog.Color
            Me.toolColor.BackColor = dialog.Color
        End If
    End Sub

    ''' <summary>
    ''' Shared by toolError and btnError. Follows the permission-check and disposed-check pattern of
    ''' toolOptions_Click, with "frmError" as the access key.
    ''' </summary>
    Private Sub toolError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolError.Click, btnError.Click
        Dim access As New clsPersonnelAccess
        If access.Access(iUserId, sConnect, sUserAccess, "frmError", "باگ پروژه ها") = 0 Then Exit Sub
        chActiveForm = "       *******               باگ پروژه ها           *******              "
        If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
        If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
        Dim frmerror As New Norvivex3Bug.frmBug(sConnect, iUserId, sUserAccess)
        If frmerror.IsDisposed = False Then
            Dim mdiControl As Form = frmerror
            mdiControl.MdiParent = Me
            mdiControl.Show()
        Else
            frmerror.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Opens frm2 in "Project" mode with no permission check and no Try block, so a constructor
    ''' exception is not caught here.
    ''' </summary>
    Private Sub toolProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolProject.Click
        chActiveForm = "       *******         معرفي پروژه ها        *******              "
        If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
        If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
        Dim frmProject As New Norvivex4GeneralCdDes.frm2(sConnect, iUserId, sUserAccess, "Project")
        frmProject.MdiParent = Me
        frmProject.Show()
    End Sub

    ''' <summary>
    ''' Uses the same permission and disposed-check pattern as toolRepQuarantine_Click, opening
    ''' frmWork under the "repWork" access key. toolWork_Click opens the same class with a login
    ''' record instead of a permission check.
    ''' </summary>
    Private Sub toolRepWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRepWork.Click
        Dim access As New clsPersonnelAccess
        If access.Access(iUserId, sConnect, sUserAccess, "repWork", "گزارش کار روزانه") = 0 Then Exit Sub
        chActiveForm = "       *******   گزارش کار روزانه          *******              "
        If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
        If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
        Dim frmrepWork As New Norvivex3Work.frmWork(sConnect, iUserId, sUserAccess)
        If frmrepWork.IsDisposed = False Then
            Dim mdiControl As Form = frmrepWork
            mdiControl.MdiParent = Me
            mdiControl.Show()
        Else
            frmrepWork.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Public and shared by toolWork and btnWork. Instead of a permission check, it relies on
    ''' clsLogin.Save: the returned string "Error" stops the handler before the form is created.
    ''' </summary>
    Public Sub toolWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolWork.Click, btnWork.Click
        Try
            chActiveForm = "       *******         کار روزانه         *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim login As New clsLogin
            Dim mystr As String = login.Save(iUserId, sConnect, My.User.Name, "frmWork", "Load", "کار روزانه")
            If mystr = "Error" Then Exit Sub
            Dim frmWork As New Norvivex3Work.frmWork(sConnect, iUserId, sUserAccess)
            frmWork.MdiParent = Me
            frmWork.Show()
        Catch ex As Exception
            ' Exceptions are shown in a message box rather than passed to bug.Save.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The title is updated before the permission check here. A user denied by Access therefore
    ''' still sees the caption change to this form's.
    ''' </summary>
    Private Sub toolDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolDebug.Click, btnDebug.Click
        Try
            chActiveForm = "     ******* فرم پشتیبانی  *******       "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim access As New clsPersonnelAccess
            If access.Access(iUserId, sConnect, sUserAccess, "frmDebug", "فرم پشتیبانی") = 0 Then Exit Sub
            Dim frmDebug As New Norvivex3Debug.frmDebug(sConnect, iUserId, sUserAccess)
            frmDebug.MdiParent = Me
            frmDebug.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Records the opening through clsLogin.Save but ignores its return value, so the report opens
    ''' even when the save returns an error string.
    ''' </summary>
    Private Sub toolRepMeeting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRepMeeting.Click
        Try
            chActiveForm = "      *******         گزارش جلسات         *******           "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim login As New clsLogin
            login.Save(iUserId, sConnect, My.User.Name, "repMeeting", "Load", "گزارش جلسات")
            Dim frmRepMeeting As New Norvivex3RepMeeting.repMeeting(sConnect, iUserId, sUserAccess)
            frmRepMeeting.MdiParent = Me
            frmRepMeeting.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Everything, including the permission check, runs inside the Try block, so an exception from
    ''' Access is also routed to bug.Save.
    ''' </summary>
    Private Sub toolProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolProduct.Click
        Try
            Dim access As New clsPersonnelAccess
            If access.Access(iUserId, sConnect, sUserAccess, "frmGroupComponentProduct", "معرفی محصولات") = 0 Then Exit Sub
            chActiveForm = "       *******           معرفی محصولات        *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmProduct As New Norvivex3ProductDef.frmGroupComponentProduct(sConnect, iUserId, sUserAccess)
            If frmProduct.IsDisposed = False Then
                Dim mdiChildForm As Form = frmProduct
                mdiChildForm.MdiParent = Me
                mdiChildForm.Show()
            Else
                frmProduct.Close()
                Exit Sub
            End If
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\toolProduct_Click", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Permission is checked under the "frmUserState" key while the form opened is
    ''' frmPersonnelState; errors go to a message box.
    ''' </summary>
    Private Sub toolPersonnelState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolPersonnelState.Click
        Try
            Dim access As New clsPersonnelAccess
            If access.Access(iUserId, sConnect, sUserAccess, "frmUserState", "وضعیت پرسنل") = 0 Then Exit Sub
            chActiveForm = "       *******       وضعیت پرسنل        *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmPersonnelState As New Norvivex3RepPersonnelState.frmPersonnelState(sConnect, iUserId, sUserAccess)
            frmPersonnelState.MdiParent = Me
            frmPersonnelState.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Shared by toolEmploy and btnEmployment. Opens frmEmploy with -1 as the last constructor
    ''' argument after a check on "frmEmploy1". toolEmploymentRep_Click opens the same class with 0
    ''' after a check on "frmEmploy2".
    ''' </summary>
    Private Sub toolEmploy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolEmploy.Click, btnEmployment.Click
        Try
            Dim access As New clsPersonnelAccess
            If access.Access(iUserId, sConnect, sUserAccess, "frmEmploy1", "فرم استخدام") = 0 Then Exit Sub
            chActiveForm = "       *******         فرم استخدام          *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmEmploy As New Norvivex4Employment.frmEmploy(sConnect, iUserId, sUserAccess, -1)
            frmEmploy.MdiParent = Me
            frmEmploy.Show()
        Catch ex As Exception
            ' Unlike the other handlers, the location passed to bug.Save is just "\Employment"
            ' after the title, and no sender text is recorded.
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\Employment", "", "", 7, 0, ex.Message, True, 0)
        End Try

    End Sub

    Private Sub toolEmploymentRep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolEmploymentRep.Click
        Try
            Dim access As New clsPersonnelAccess
            If access.Access(iUserId, sConnect, sUserAccess, "frmEmploy2", "بررسی فرم استخدام") = 0 Then Exit Sub
            chActiveForm = "       *******        بررسی فرم استخدام     *******              "
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmEmploy As New Norvivex4Employment.frmEmploy(sConnect, iUserId, sUserAccess, 0)
            frmEmploy.MdiParent = Me
            frmEmploy.Show()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\toolEmploymentRep_Click", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Checks permission, then records the opening through clsLogin.Save before updating the title.
    ''' The log entry is therefore written even if building the form fails later.
    ''' </summary>
    Private Sub toolCompanyBuilding_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCompanyBuilding.Click
        Try
            Dim access As New clsPersonnelAccess
            If access.Access(iUserId, sConnect, sUserAccess, "frmCompanyBuilding", "معرفی ساختمان های شرکت") = 0 Then Exit Sub
            chActiveForm = "       *******    معرفی ساختمان های شرکت   ******              "
            Dim login As New clsLogin
            login.Save(iUserId, sConnect, My.User.Name, "frmCompanyBuilding", "Load", "معرفی ساختمان های شرکت")
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmCompanyBuilding As New Norvivex3BuildingDef.frmBuildingDef(sConnect, iUserId, sUserAccess)
            If frmCompanyBuilding.IsDisposed = False Then
                Dim mdiControl As Form = frmCompanyBuilding
                mdiControl.MdiParent = Me
                mdiControl.Show()
            Else
                ' No Exit Sub follows Close because this branch is already the last step before
                ' the handler ends.
                frmCompanyBuilding.Close()
            End If
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\toolCompanyBuilding_Click", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Delegates to btnProduct_Click, so this toolbar item runs exactly the code of that button.
    ''' </summary>
    Private Sub toolRepCompanyPerson_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRepCompanyPerson.Click
        btnProduct_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Public, with no permission check. The opening is logged through clsLogin.Save, then the
    ''' report is built and shown without a disposed check. Any exception along the way is displayed
    ''' in a message box.
    ''' </summary>
    Public Sub toolRepPersonnelStrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRepPersonnelStrap.Click
        Try
            chActiveForm = "       *******    گزارش فیش حقوقی پرسنل    ******              "
            Dim login As New clsLogin
            login.Save(iUserId, sConnect, My.User.Name, "repPersonnelStrap", "Load", "گزارش فیش حقوقی پرسنل")
            If ToolBarToolStripMenuItem.Checked = True Then sActiveForm = chActiveForm
            If Timer1.Enabled = False Then Me.Text = sSysName & sUserName & sActiveForm & sDate
            Dim frmrepPersonnelStrap As New Norvivex3RepPersonnelStrap.repPersonnelStrap(sConnect, iUserId, sUserAccess)
            Dim mdiControl As Form = frmrepPersonnelStrap
            mdiControl.MdiParent = Me
            mdiControl.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub


#End Region

End Class
