Imports NorvivexSecurityManager

' The rest of frmSetting (missing from the first commit): the user and rights methods that the other files call
' and none holds, and the handlers of the users page's controls, written from their callers.
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

#Region "users"
    ''' <summary>
    ''' Clears the users page for a new user: no node, blank name and password, no rights.
    ''' </summary>
    Private Sub btnNewUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewUser.Click
        If Not m_uc.m_UserInfo.bAccessToCreateUser Then
            ShowAccessDenied()
            Exit Sub
        End If
        tvUser.SelectedNode = Nothing
        gbPermissions.Tag = Nothing
        txtUserName.Text = ""
        ' A set Tag with no selected node is what btnSave_Click takes for a new user.
        txtUserName.Tag = "new"
        txtUserPass.Text = ""
        txtUserPass.Tag = Nothing
        Dim tu As New TUserInfo
        InitChk(tu)
        InitTV("", tu)
        Initdgv("", tu, False)
        gbPermissions.Enabled = True
        btnRemUser.Enabled = False
        btnSaveUser.Enabled = False
        txtUserName.Focus()
    End Sub

    ''' <summary>
    ''' Asks to save the unsaved changes of the user last shown (gbPermissions.Tag) or of the new user, before
    ''' the page shows another.
    ''' </summary>
    Private Sub CheckSecurityChanges()
        If btnSaveUser.Enabled AndAlso (gbPermissions.Tag IsNot Nothing OrElse txtUserName.Tag IsNot Nothing) Then
            Dim sMsg As String = IIf(UcSettingManagement1.m_db.iLanguage.Contains(English), "The changes of the user are not saved. Do you want to save them now?", "تغییرات کاربر ذخیره نشده آیا مایلید ذخیره شود؟")
            If MsgBox(sMsg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If gbPermissions.Tag IsNot Nothing Then
                    Dim node As TreeNode = gbPermissions.Tag
                    EditSelectedUser(node.Text, node.Tag(0))
                ElseIf txtUserName.Text.Length > 0 AndAlso txtUserPass.Text.Length > 0 Then
                    NewUser()
                End If
            End If
        End If
        btnSaveUser.Enabled = False
    End Sub

    Private Sub CheckFullControl()
        chkFullControl.Checked = chkRLAll.Checked And chkPBAll.Checked And chkSAll.Checked And chkAcSetting.Checked And chkAcOnliePlay.Checked And chkFaxAll.Checked And chkCCAll.Checked
    End Sub

    ''' <summary>
    ''' The rights of tu into the check boxes, the inverse of CopyAccess, with each group's All box.
    ''' </summary>
    Private Sub InitChk(ByVal tu As TUserInfo)
        chkAddCartable.Checked = tu.bAccessToAddCartable
        chkChangePassword.Checked = tu.bAccessToChangePassword
        chkSCreate.Checked = tu.bAccessToCreateUser
        chkSRemove.Checked = tu.bAccessToRemoveUser
        chkRLRead.Checked = tu.bAccessToRRecordsList
        chkRLEdit.Checked = tu.bAccessToWRecordsList
        chkRLDelete.Checked = tu.bAccessToDRecordsList
        chkRLPlay.Checked = tu.bAccessToPRecordsList
        chkFaxRead.Checked = tu.bAccessToRFax
        chkFaxEdit.Checked = tu.bAccessToWFax
        chkFaxDelete.Checked = tu.bAccessToDFax
        chkFaxPlay.Checked = tu.bAccessToPFax
        chkCCRead.Checked = tu.bAccessToRCC
        chkCCEdit.Checked = tu.bAccessToWCC
        chkCcDelete.Checked = tu.bAccessToDCC
        chkCCPlay.Checked = tu.bAccessToPCC
        chkPBRead.Checked = tu.bAccessToRPhoneBook
        chkPBEdit.Checked = tu.bAccessToWPhoneBook
        chkPBDelete.Checked = tu.bAccessToDPhoneBook
        chkHardwareMaintenance.Checked = tu.bAccessToHardwareMaintenance
        chkAccessToLog.Checked = tu.bAccessToLogFile
        chkAcOnliePlay.Checked = tu.bAccessToOnlinePlay
        chkAccesstoProgramFolder.Checked = tu.bAccessToProgramFolder
        chkRLStatus.Checked = tu.bAccessToRLStatus
        chkAccessToServiceManager.Checked = tu.bAccessToServiceMonitoring
        chkAcSetting.Checked = tu.bAccessToSetting
        chkWebSetting.Checked = tu.bAccessToWebSetting
        chkAccessToIconWindows.Checked = tu.bAccessToIconWindows
        chkRLAll.Checked = chkRLRead.Checked And chkRLEdit.Checked And chkRLDelete.Checked And chkRLPlay.Checked
        chkFaxAll.Checked = chkFaxRead.Checked And chkFaxEdit.Checked And chkFaxDelete.Checked And chkFaxPlay.Checked
        chkCCAll.Checked = chkCCRead.Checked And chkCCEdit.Checked And chkCcDelete.Checked And chkCCPlay.Checked
        chkPBAll.Checked = chkPBRead.Checked And chkPBEdit.Checked And chkPBDelete.Checked
        chkSAll.Checked = chkSCreate.Checked And chkSRemove.Checked
        CheckFullControl()
    End Sub

    ''' <summary>
    ''' Checks the channels of tv that tu may use: from its channel rows (IsActive), or, for pasted rights, from
    ''' its "server~card~channel tag~TRUE|" list. A card or server is checked when all its channels are; they are
    ''' set before their channels because checking a node checks its children.
    ''' </summary>
    Private Sub InitTV(ByVal sId As String, ByVal tu As TUserInfo)
        Dim sAccess As String = UCase(tu.sChannelAccess & "").Replace(" ", "")
        Dim dicActive As New Dictionary(Of TreeNode, Boolean)
        For Each server As TreeNode In tv.Nodes
            For Each card As TreeNode In server.Nodes
                For Each channel As TreeNode In card.Nodes
                    If tu.tbChannels IsNot Nothing Then
                        dicActive(channel) = IsActive(tu.tbChannels, UCase(server.Text & "&" & card.Text & "&" & channel.Text).Replace(" ", ""))
                    Else
                        dicActive(channel) = sAccess.Contains(UCase(server.Text & "~" & card.Text & "~" & channel.Tag & "~TRUE|").Replace(" ", ""))
                    End If
                Next
            Next
        Next
        For Each server As TreeNode In tv.Nodes
            server.Checked = server.Nodes.Cast(Of TreeNode).All(Function(card) card.Nodes.Cast(Of TreeNode).All(Function(channel) dicActive(channel)))
            For Each card As TreeNode In server.Nodes
                card.Checked = card.Nodes.Cast(Of TreeNode).All(Function(channel) dicActive(channel))
                For Each channel As TreeNode In card.Nodes
                    channel.Checked = dicActive(channel)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' The cartable rights of tu ("id~read~edit~delete~play|...", as GetCartabldAccess writes them) into the
    ''' rows of dgv by their Cells(0).Tag; column 1 is the row's All.
    ''' </summary>
    Private Sub Initdgv(ByVal sId As String, ByVal tu As TUserInfo, ByVal bAddCartable As Boolean)
        Dim arrAccess() As String = (tu.sCartableAccess & "").Split("|"c)
        For Each row As DataGridViewRow In dgv.Rows
            Dim arrValues() As String = {}
            For Each sAccess As String In arrAccess
                If sAccess.Split("~"c)(0) = CStr(row.Cells(0).Tag) Then arrValues = sAccess.Split("~"c)
            Next
            Dim bAll As Boolean = True
            For iColumn As Integer = 2 To dgv.Columns.Count - 1
                row.Cells(iColumn).Value = iColumn - 1 < arrValues.Length AndAlso UCase(arrValues(iColumn - 1)) = "TRUE"
                bAll = bAll And row.Cells(iColumn).Value
            Next
            row.Cells(1).Value = bAll
        Next
        chkAddCartable.Checked = bAddCartable
    End Sub

    ''' <summary>
    ''' The users of dt (Id, NickName, iLevel) as the roots of tvUser, each with the users it created under it;
    ''' a node's key is the Id and its Tag the DataRow. The user named sSelect is selected.
    ''' </summary>
    Private Sub RefreshUsers(ByVal dt As DataTable, ByVal sSelect As String)
        tvUser.Nodes.Clear()
        If dt Is Nothing Then Exit Sub
        AddUserNodes(tvUser.Nodes, dt)
        If sSelect Is Nothing Then Exit Sub
        For Each node As TreeNode In AllNodes(tvUser.Nodes)
            If UCase(node.Text) = UCase(sSelect.Replace(" ", "")) Then
                tvUser.SelectedNode = node
                Exit For
            End If
        Next
    End Sub

    Private Sub AddUserNodes(ByVal nodes As TreeNodeCollection, ByVal dt As DataTable)
        For Each row As DataRow In dt.Rows
            Dim node As TreeNode = nodes.Add(row("Id").ToString, row("NickName").ToString)
            node.Tag = row
            Dim dtChildren As New DataTable
            If mUsers.ChildUsers(dtChildren, CInt(row("Id"))) Then AddUserNodes(node.Nodes, dtChildren)
        Next
    End Sub

    Private Function AllNodes(ByVal nodes As TreeNodeCollection) As List(Of TreeNode)
        Dim lst As New List(Of TreeNode)
        For Each node As TreeNode In nodes
            lst.Add(node)
            lst.AddRange(AllNodes(node.Nodes))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' One row of dgv for each cartable of "id~name|...": the name in Cells(0), the id in its Tag.
    ''' </summary>
    Private Sub RefreshCartables(ByVal sCartables As String)
        dgv.Rows.Clear()
        For Each sCartable As String In (sCartables & "").Split("|"c)
            Dim s() As String = sCartable.Split("~"c)
            If s.Length < 2 Then Continue For
            Dim i As Integer = dgv.Rows.Add()
            dgv.Rows(i).Cells(0).Value = s(1)
            dgv.Rows(i).Cells(0).Tag = s(0)
        Next
    End Sub

    ''' <summary>
    ''' The rights of the user sUserId into the permissions group.
    ''' </summary>
    Private Sub InitGB(ByVal sUserId As String)
        Dim tu As TUserInfo = m_uc.GetUserAccesses(sUserId, New TUserInfo)
        InitChk(tu)
        InitTV(sUserId, tu)
        Initdgv(sUserId, tu, tu.bAccessToAddCartable)
        If tu.iLevel = 2 Then chkFullControl.Checked = True
    End Sub

    Private Sub bwUsers_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwUsers.DoWork
        Dim dt As New DataTable
        If New clsUsers().AllUsers(dt, m_uc.m_UserInfo.iId) Then e.Result = dt
    End Sub

    Private Sub bwUsers_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwUsers.RunWorkerCompleted
        If TypeOf e.Result Is DataTable Then RefreshUsers(e.Result, txtUserName.Text)
        picPleaseWait.Visible = False
        tvUser.Enabled = True
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged
        txtUserName.Tag = "changed"
        btnSaveUser.Enabled = True
    End Sub

    Private Sub txtUserPass_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserPass.TextChanged
        txtUserPass.Tag = "changed"
        btnSaveUser.Enabled = True
    End Sub
#End Region

#Region "rights"
    Private Sub MarkRightsChanged()
        If Not btnSaveUser.Enabled Then btnSaveUser.Enabled = True
        If Not ApplyButton.Enabled Then ApplyButton.Enabled = True
        CheckFullControl()
    End Sub

    Private Sub chkAcSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAcOnliePlay.Click, chkAcSetting.Click, chkAccessToIconWindows.Click, chkAccessToLog.Click, chkAccessToServiceManager.Click,
        chkAccesstoProgramFolder.Click, chkAddCartable.Click, chkChangePassword.Click, chkHardwareMaintenance.Click, chkRLStatus.Click, chkWebSetting.Click, chkPBLimited.Click
        MarkRightsChanged()
    End Sub

    Private Sub chkRLAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRLAll.Click
        chkRLRead.Checked = chkRLAll.Checked
        chkRLEdit.Checked = chkRLAll.Checked
        chkRLDelete.Checked = chkRLAll.Checked
        chkRLPlay.Checked = chkRLAll.Checked
        MarkRightsChanged()
    End Sub

    Private Sub chkPBAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPBAll.Click
        chkPBRead.Checked = chkPBAll.Checked
        chkPBEdit.Checked = chkPBAll.Checked
        chkPBDelete.Checked = chkPBAll.Checked
        MarkRightsChanged()
    End Sub

    Private Sub chkSAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSAll.Click
        chkSCreate.Checked = chkSAll.Checked
        chkSRemove.Checked = chkSAll.Checked
        MarkRightsChanged()
    End Sub

    ''' <summary>
    ''' As for calls: read cannot be removed while another right of the records list remains.
    ''' </summary>
    Private Sub chkRLRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRLRead.Click, chkRLEdit.Click, chkRLDelete.Click, chkRLPlay.Click
        If (chkRLEdit.Checked Or chkRLDelete.Checked Or chkRLPlay.Checked) And Not chkRLRead.Checked Then
            MsgBox(IIf(UcSettingManagement1.m_db.iLanguage.Contains(English), "Please change other accessibility ,first.", "لطفا ابتدا سایر دسترسی ها را حذف نمایید"))
            chkRLRead.Checked = True
        End If
        chkRLAll.Checked = chkRLRead.Checked And chkRLEdit.Checked And chkRLDelete.Checked And chkRLPlay.Checked
        MarkRightsChanged()
    End Sub

    Private Sub chkPBRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPBRead.Click, chkPBEdit.Click, chkPBDelete.Click
        If (chkPBEdit.Checked Or chkPBDelete.Checked) And Not chkPBRead.Checked Then
            MsgBox(IIf(UcSettingManagement1.m_db.iLanguage.Contains(English), "Please change other accessibility ,first.", "لطفا ابتدا سایر دسترسی ها را حذف نمایید"))
            chkPBRead.Checked = True
        End If
        chkPBAll.Checked = chkPBRead.Checked And chkPBEdit.Checked And chkPBDelete.Checked
        MarkRightsChanged()
    End Sub

    Private Sub chkSCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSCreate.Click, chkSRemove.Click
        chkSAll.Checked = chkSCreate.Checked And chkSRemove.Checked
        MarkRightsChanged()
    End Sub
#End Region
End Class
