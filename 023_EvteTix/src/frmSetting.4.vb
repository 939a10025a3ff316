' Handles user accounts and their permissions in the settings form, turning checkbox, channel-tree
' and cartable-grid state into stored permission records and TUserInfo values. Checking a channel
' node cascades to its children and re-enables the save buttons. Saving validates the inputs, then
' EditSelectedUser writes each permission object using codes from GetAccessLevel, channel entries
' from GetChannelsAccessID and a cartable string from GetCartabldAccess, before updating the
' user's level, password and name. CopyAccess and PasteAccess move a whole permission set between
' the form and a TUserInfo. The handlers share the tvUser selection, gbPermissions.Tag,
' txtUserPass.Tag and the enabled state of the save buttons.
Option Explicit On
Imports System.Windows.Forms
Imports SelreDor.clsSettingManagement
Imports SelreDor.clsUsers
Imports System.ServiceProcess
Imports Microsoft.VisualBasic.CallType
Imports EvteTix.ucSettingManagement
Imports NorvivexSecurityManager
Imports Norvivex4CartableManagement
Imports NorvivexCoDataBaseManagement
Partial Public Class frmSetting
    Inherits System.Windows.Forms.Form

    Private Sub tvCards_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv.AfterCheck
        Try
            ' Setting a child's Checked raises AfterCheck again for that child, so one check
            ' ripples down through every level below the node, not just its direct children.
            If e.Node.Nodes IsNot Nothing AndAlso e.Node.Nodes.Count > 0 Then
                For i As Integer = 0 To e.Node.Nodes.Count - 1
                    e.Node.Nodes(i).Checked = e.Node.Checked
                Next
            End If
            ' Unchecking any node clears the "all channels" box and checking any node clears the
            ' "no channels" box, so neither box stays set once the tree no longer matches it.
            If Not e.Node.Checked Then chkAllChannel.Checked = False
            If e.Node.Checked Then chkNoChannel.Checked = False
            ' Any change to the tree marks the form dirty by enabling both save paths. Errors are
            ' swallowed so a failed cascade never interrupts the check.
            If Not ApplyButton.Enabled Then ApplyButton.Enabled = True
            If Not btnSaveUser.Enabled Then btnSaveUser.Enabled = True
        Catch exp As Exception

        End Try
    End Sub
    Private Sub btnRemUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemUser.Click
        ' The guards run in order: rights, then selection, then the last-user rule, then
        ' self-removal. Only after all four pass is the user asked to confirm.
        If Not m_uc.m_UserInfo.bAccessToRemoveUser Then
            ShowAccessDenied("شما به این قسمت دسترسی ندارید", "Access denied!")
            Exit Sub
        End If
        If tvUser.SelectedNode Is Nothing Then
            MsgBox("Please select a user!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' A single root node with no children is treated as the only remaining user.
        If tvUser.Nodes.Count = 1 AndAlso tvUser.Nodes(0).Nodes.Count = 0 Then
            MsgBox("this is the last user of NorvivexContactManager," & vbNewLine & "so,you can not delete it!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The comparison ignores case, so "admin" and "ADMIN" count as the same account.
        If UCase(tvUser.SelectedNode.Text) = UCase(lblUserName.Text) Then
            MsgBox("you can not remove your own user!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If MsgBox("Are you sure you want to delete " & tvUser.SelectedNode.Text & "?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub

        Try
            Dim User As New clsUsers
            ' Each user node keeps the user's ID in element 0 of its Tag.
            Dim UserID As String = tvUser.SelectedNode.Tag(0)
            ' Only a "Z" result is treated as success. Any other return leaves the node in place
            ' and shows nothing.
            If User.Delete(UserID) = "Z" Then
                MsgBox("Successfully deleted")
                tvUser.Nodes.Remove(tvUser.SelectedNode)
                ' Called after the node is removed, once the deletion has been confirmed as
                ' successful.
                btnNewUser_Click(Me, Nothing)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try

    End Sub
#Region "Extends to Other Application"
    ''' <summary>
    ''' Applies a permission set to the checkboxes, channel tree and cartable grid, in that order.
    ''' An iLevel of 2 additionally ticks full control. Exceptions are swallowed, so a partial paste
    ''' leaves the controls that were already set.
    ''' </summary>
    Public Function PasteAccess(ByRef tu As TUserInfo) As Boolean
        Try
            InitChk(tu)
            Call InitTV("", tu)
            Call Initdgv("", tu, tu.bAccessToAddCartable)
            If tu.iLevel = 2 Then
                chkFullControl.Checked = True
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Builds a TUserInfo from the current form state, the reverse of PasteAccess. Several flag
    ''' pairs, such as the read and search flags for CC, Fax and RecordsList, are taken from the
    ''' same checkbox, so they always match each other.
    ''' </summary>
    Public Function CopyAccess() As TUserInfo
        Try
            Dim tui As New TUserInfo
            If chkFullControl.Checked Then
                tui.iLevel = NorvivexSecurityManager.enmSecurityUserLevel.Administrator
            Else
                tui.iLevel = NorvivexSecurityManager.enmSecurityUserLevel.Custom
            End If
            tui.bAccessToAddCartable = chkAddCartable.Checked
            tui.bAccessToChangePassword = chkChangePassword.Checked
            tui.bAccessToCreateUser = chkSCreate.Checked
            tui.bAccessToDCC = chkCcDelete.Checked
            tui.bAccessToDFax = chkFaxDelete.Checked
            tui.bAccessToDPhoneBook = chkPBDelete.Checked
            tui.bAccessToDRecordsList = chkRLDelete.Checked
            tui.bAccessToHardwareMaintenance = chkHardwareMaintenance.Checked
            tui.bAccessToLogFile = chkAccessToLog.Checked
            tui.bAccessToOnlinePlay = chkAcOnliePlay.Checked
            tui.bAccessToPCC = chkCCPlay.Checked
            tui.bAccessToPFax = chkFaxPlay.Checked
            tui.bAccessToPRecordsList = chkRLPlay.Checked
            tui.bAccessToProgramFolder = chkAccesstoProgramFolder.Checked
            tui.bAccessToRCC = chkCCRead.Checked
            tui.bAccessToRemoveUser = chkSRemove.Checked
            tui.bAccessToRFax = chkFaxRead.Checked
            tui.bAccessToRLStatus = chkRLStatus.Checked
            tui.bAccessToRPhoneBook = chkPBRead.Checked
            tui.bAccessToRRecordsList = chkRLRead.Checked
            tui.bAccessToSCC = chkCCRead.Checked
            tui.bAccessToServiceMonitoring = chkAccessToServiceManager.Checked
            tui.bAccessToSetting = chkAcSetting.Checked
            tui.bAccessToSFax = chkFaxRead.Checked
            tui.bAccessToSRecordsList = chkRLRead.Checked
            tui.bAccessToWCC = chkCCEdit.Checked
            tui.bAccessToWebSetting = chkWebSetting.Checked
            tui.bAccessToWFax = chkFaxEdit.Checked
            tui.bAccessToWPhoneBook = chkPBEdit.Checked
            tui.bAccessToWRecordsList = chkRLEdit.Checked
            tui.bAccessToIconWindows = chkAccessToIconWindows.Checked

            ' Channel and cartable access are stored as the delimited strings built by the helpers
            ' below, not as separate flags.
            GetChannelsAccess(tui.sChannelAccess)
            GetCartabldAccess(tui.sCartableAccess)
            Return tui
        Catch ex As Exception

        End Try
    End Function
#End Region
    ''' <summary>
    ''' Saves every permission object for the user, then the level, password and name, in that
    ''' order. A failed permission save is shown and stops before the level. A password or rename
    ''' failure leaves the permissions already written.
    ''' </summary>
    Private Sub EditSelectedUser(ByVal username As String, ByVal id As String)
        Dim u As New clsUsers
        Dim UserID As String = "", Nodes() As String
        Dim TemperrStr As String = "", sec As New clsSecurityObjects
        UserID = id
        ' A save that fails returns its error text, which is kept for the check after the last one.
        Dim KeepError As Action(Of String) = Sub(sRet) If sRet <> "Z" Then TemperrStr = sRet
        ' For RecordsList, Fax and CC the fourth argument is empty when the read box is ticked and
        ' "0" otherwise. The other objects always pass an empty string.
        KeepError(sec.Save("RecordsList", (GetAccessLevel("RecordsList")), UserID, IIf(chkRLRead.Checked, "", "0"), 0, "TelsacontactManager", 0))
        KeepError(sec.Save("Fax", (GetAccessLevel("Fax")), UserID, IIf(chkFaxRead.Checked, "", "0"), 0, "TelsacontactManager", 0))
        KeepError(sec.Save("CC", (GetAccessLevel("CC")), UserID, IIf(chkCCRead.Checked, "", "0"), 0, "TelsacontactManager", 0))
        KeepError(sec.Save("PhoneBook", (GetAccessLevel("PhoneBook")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("Security", (GetAccessLevel("Security")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("Setting", (GetAccessLevel("Setting")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("Onlineplay", (GetAccessLevel("Onlineplay")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("HardwareMaintenance", (GetAccessLevel("HardwareMaintenance")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("RLStatus", (GetAccessLevel("RLStatus")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("ProgramFolder", (GetAccessLevel("ProgramFolder")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("WebSetting", (GetAccessLevel("WebSetting")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("LogFile", (GetAccessLevel("LogFile")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("ServiceMonitoring", (GetAccessLevel("ServiceMonitoring")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("ChangePassword", (GetAccessLevel("ChangePassword")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("AddCartable", (GetAccessLevel("AddCartable")), UserID, "", 0, "TelsacontactManager", 0))
        KeepError(sec.Save("IconWindow", (GetAccessLevel("IconWindow")), UserID, "", 0, "TelsacontactManager", 0))


        'check access to channels
        Dim Temp As String = "", s() As String
        ' Each element has the form "channelTag~1" or "channelTag~0". Splitting on "|" leaves a
        ' trailing empty element, which the "~" check below skips.
        Me.GetChannelsAccessID(Nodes)
        If Not Nodes Is Nothing Then
            Dim j As Integer
            For j = 0 To Nodes.Length - 1
                If Not Nodes(j).Contains("~") Then Continue For

                s = Nodes(j).ToString.Split("~")
                ' The second part is the access level (1 or 0), and the channel tag goes in the
                ' last argument. For example, "7~1" saves level "1" for channel 7.
                KeepError(sec.Save("CHANNELID", s(1), UserID, "", 0, "TelsacontactManager", s(0)))

            Next
        End If

        Temp = ""
        GetCartabldAccess(Temp)
        ' All cartable rows are saved as one record at level 4, with the joined grid string as the
        ' fourth argument.
        KeepError(sec.Save("CARTABLS", 4, UserID, Temp, 0, "TelsacontactManager", 0))

        ' An error text that contains "~" is not reported, so only "~"-free failure texts stop the
        ' save.
        If TemperrStr <> "Z" AndAlso TemperrStr.Contains("~") = False Then
            If TemperrStr.Length > 0 Then
                MsgBox(TemperrStr)
                Exit Sub
            End If
        End If

        ' The level is written before the password and name, so it persists even if a later step
        ' exits early.
        If chkFullControl.Checked Then u.Update(username, NorvivexSecurityManager.enmSecurityUserLevel.Administrator) Else u.Update(username, NorvivexSecurityManager.enmSecurityUserLevel.Custom)

        ' change password if it is not as same as before
        If Not txtUserPass.Tag Is Nothing Then
            If Not m_uc.m_UserInfo.bAccessToChangePassword Then
                If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                    MsgBox("Access denied!", MsgBoxStyle.Exclamation)
                Else
                    MsgBox("شما به تغییر رمز ورورد دسترسی ندارید", MsgBoxStyle.Exclamation)
                End If
            Else
                ' A result that contains "~" is treated as success here.
                If u.Update(username, (txtUserPass.Text)).Contains("~") Then
                    txtUserPass.Tag = Nothing
                Else
                    MsgBox("Please retry")
                    Exit Sub
                End If
            End If
        End If

        ' change username if it is not as same as before
        If UCase(username).Replace(" ", "") <> UCase(txtUserName.Text.Replace(" ", "")) Then
            If Not IsRepeated(txtUserName.Text.Replace(" ", ""), u) Then
                ' This check runs only after the new name has been found to be free, and it resets
                ' the text box back to ADMIN.
                If UCase(username) = "ADMIN" Then
                    MsgBox("ADMIN is a built in user and can not be renamed!")
                    txtUserName.Text = "ADMIN"
                    Exit Sub
                Else
                    u.Rename(Me.txtUserName.Text.Replace(" ", ""), UserID)
                    ' Reloads the user list in the background after a rename. If a load is already
                    ' running, no new one is started.
                    If Not bwUsers.IsBusy Then bwUsers.RunWorkerAsync()
                End If
            Else
                If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                    MsgBox(txtUserName.Text & " already exist!")
                Else
                    MsgBox("نام کاربری وارد شده تکراری است")
                End If
                txtUserName.Focus()
                Exit Sub
            End If
        End If

        ' Reached only when every step succeeded, so any early exit leaves the save button enabled
        ' for a retry.
        btnSaveUser.Enabled = False

    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveUser.Click

        ' Both creating and editing a user require the create-user right.
        If Not m_uc.m_UserInfo.bAccessToCreateUser Then
            ShowAccessDenied("شما به این قسمت دسترسی ندارید", "Access denied!")
            Exit Sub
        End If

        If txtUserName.Text.Length = 0 Then
            If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                MsgBox("Please Enter User Name!")
            Else
                MsgBox("لطفا نام کاربری را وارد کنید")
            End If
            txtUserName.Focus()
        ElseIf txtUserPass.Text.Length = 0 Then
            If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                MsgBox("Please enter password!")
            Else
                MsgBox("لطفا رمز ورود را وارد کنید")
            End If
            txtUserPass.Focus()
        ElseIf tvUser.SelectedNode Is Nothing AndAlso gbPermissions.Tag Is Nothing Then
            If Not txtUserName.Tag Is Nothing Then
                NewUser()
            Else
                If UcSettingManagement1.m_db.iLanguage.Contains(English) Then
                    MsgBox("Please select a user!")
                Else
                    MsgBox("لطفا یک کاربر را انتخاب کنید")
                End If
            End If
        Else
            Cursor = Cursors.WaitCursor
            Try
                If Not tvUser.SelectedNode Is Nothing Then
                    Me.EditSelectedUser(tvUser.SelectedNode.Text, tvUser.SelectedNode.Tag(0))
                Else
                    ' gbPermissions.Tag holds the last edited node, used when the tree selection
                    ' has been lost.
                    Me.EditSelectedUser(CType(gbPermissions.Tag, TreeNode).Text, CType(gbPermissions.Tag, TreeNode).Tag(0))
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
            ' Exceptions are caught above, so the cursor is always restored here.
            Cursor = Cursors.Default
        End If

    End Sub
    ''' <summary>
    ''' Walks exactly three tree levels and records only third-level nodes, as
    ''' "root~group~tag~TRUE|" or "~FALSE|". For example, checked channel 5 under root A and group B
    ''' gives "A~B~5~TRUE|". Every entry, including the last, ends with "|". Nodes with fewer than
    ''' three levels add nothing, and an empty tree yields "".
    ''' </summary>
    Public Function GetChannelsAccess(ByRef ca As String) As Boolean
        ca = ""
        Dim temp As String = "", Nodes() As String = Nothing
        Dim Ar1Index As Integer, Ar2Index As Integer, Ar3Index As Short
        For Ar1Index = 0 To tv.Nodes.Count - 1
            For Ar2Index = 0 To tv.Nodes(Ar1Index).Nodes.Count - 1
                For Ar3Index = 0 To tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes.Count - 1
                    temp = tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes(Ar3Index).Tag

                    If tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes(Ar3Index).Checked Then
                        ca += (tv.Nodes(Ar1Index).Text & "~" & tv.Nodes(Ar1Index).Nodes(Ar2Index).Text & "~") + tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes(Ar3Index).Tag & "~TRUE|"
                    Else
                        ca += (tv.Nodes(Ar1Index).Text & "~" & tv.Nodes(Ar1Index).Nodes(Ar2Index).Text & "~") + tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes(Ar3Index).Tag & "~FALSE|"
                    End If
                Next
            Next
        Next
        Return True
    End Function
   
    ''' <summary>
    ''' Uses the same three-level walk as GetChannelsAccess but emits only "tag~1|" or "tag~0|". For
    ''' example, channel 5 checked and channel 7 unchecked gives "5~1|7~0|", which splits into
    ''' {"5~1", "7~0", ""}.
    ''' </summary>
    Public Function GetChannelsAccessID(ByRef ar As System.Array) As Boolean
        Dim temp As String = "", ChannelID As String = ""
        Dim Ar1Index As Integer, Ar2Index As Integer, Ar3Index As Short
        For Ar1Index = 0 To tv.Nodes.Count - 1
            For Ar2Index = 0 To tv.Nodes(Ar1Index).Nodes.Count - 1
                For Ar3Index = 0 To tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes.Count - 1
                    ChannelID = tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes(Ar3Index).Tag

                    If tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes(Ar3Index).Checked Then
                        temp += tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes(Ar3Index).Tag & "~1|"
                    Else
                        temp += tv.Nodes(Ar1Index).Nodes(Ar2Index).Nodes(Ar3Index).Tag & "~0|"
                    End If
                Next
            Next
        Next
        ar = temp.Split("|")
        Return True
    End Function

    ''' <summary>
    ''' Each row becomes the tag of its first cell followed by "~value" for every column from index
    ''' 2 onward, so column 1 is left out. A null cell becomes "False". Rows are joined with "|" and
    ''' there is no trailing separator. For example, two rows tagged 3 and 4 with values True and
    ''' Nothing give "3~True|4~False".
    ''' </summary>
    Public Function GetCartabldAccess(ByRef ca As String) As Boolean
        ca = ""
        Dim temp As String = ""
        For Row As Integer = 0 To dgv.Rows.Count - 1
            temp = dgv.Rows(Row).Cells(0).Tag
            For Column As Integer = 2 To dgv.Columns.Count - 1
                If Not dgv.Rows(Row).Cells(Column).Value Is Nothing Then
                    temp = temp & "~" & dgv.Rows(Row).Cells(Column).Value.ToString
                Else
                    temp = temp & "~False"
                End If
            Next
            If ca.Length > 0 Then
                ca += "|"
            End If
            ca = ca + temp
        Next
        Return True
    End Function
#Region "data security checking"
    ''' <summary>
    ''' Encodes each permission as a decimal digit, so that independent rights add up without
    ''' colliding. For example, read plus edit gives 1 + 10 = 11, and all four rights give 1111.
    ''' Single-switch objects instead return 1 when ticked and 2 when not. An unknown object name
    ''' returns 0.
    ''' </summary>
    Private Function GetAccessLevel(ByVal chObj As String) As Integer
        Try
            GetAccessLevel = 0
            Select Case chObj
                Case "RecordsList" 'read,write,play,delete
                    If chkRLDelete.Checked Then GetAccessLevel += 100
                    If chkRLRead.Checked Then GetAccessLevel += 1
                    If chkRLEdit.Checked Then GetAccessLevel += 10
                    If chkRLPlay.Checked Then GetAccessLevel += 1000
                Case "Fax" 'read,write,play,delete
                    If chkFaxDelete.Checked Then GetAccessLevel += 100
                    If chkFaxRead.Checked Then GetAccessLevel += 1
                    If chkFaxEdit.Checked Then GetAccessLevel += 10
                    If chkFaxPlay.Checked Then GetAccessLevel += 1000
                Case "CC" 'read,write,play,delete
                    If chkCcDelete.Checked Then GetAccessLevel += 100
                    If chkCCRead.Checked Then GetAccessLevel += 1
                    If chkCCEdit.Checked Then GetAccessLevel += 10
                    If chkCCPlay.Checked Then GetAccessLevel += 1000

                Case "PhoneBook" 'write,read,add(delete)
                    If chkPBDelete.Checked Then GetAccessLevel += 100
                    If chkPBEdit.Checked Then GetAccessLevel += 10
                    If chkPBRead.Checked Then GetAccessLevel += 1

                ' Create and remove use their own digit positions, so both together give 110000.
                Case "Security" 'sCreate,sRemove
                    If chkSCreate.Checked Then GetAccessLevel += 100000

                    If chkSRemove.Checked Then GetAccessLevel += 10000

                Case "Setting"
                    ' Setting and Onlineplay use the same value, 10000000. They stay distinct only
                    ' because they are saved under different object names.
                    If chkAcSetting.Checked Then GetAccessLevel += 10000000

                Case "Onlineplay"
                    If chkAcOnliePlay.Checked Then GetAccessLevel += 10000000

                Case "HardwareMaintenance"
                    ' From here on, the value is assigned rather than added, so each of these
                    ' objects is either 1 or 2 and never 0.
                    If chkHardwareMaintenance.Checked Then GetAccessLevel = 1 Else GetAccessLevel = 2

                Case "RLStatus"
                    If chkRLStatus.Checked Then GetAccessLevel = 1 Else GetAccessLevel = 2

                Case "LogFile"
                    If chkAccessToLog.Checked Then GetAccessLevel = 1 Else GetAccessLevel = 2

                Case "WebSetting"
                    If chkWebSetting.Checked Then GetAccessLevel = 1 Else GetAccessLevel = 2

                Case "ServiceMonitoring"
                    If chkAccessToServiceManager.Checked Then GetAccessLevel = 1 Else GetAccessLevel = 2

                Case "ProgramFolder"
                    If chkAccesstoProgramFolder.Checked Then GetAccessLevel = 1 Else GetAccessLevel = 2

                Case "ChangePassword"
                    If chkChangePassword.Checked Then GetAccessLevel = 1 Else GetAccessLevel = 2

                Case "AddCartable"
                    If chkAddCartable.Checked Then GetAccessLevel = 1 Else GetAccessLevel = 2

                Case "IconWindow"
                    If chkAccessToIconWindows.Checked Then GetAccessLevel = 1 Else GetAccessLevel = 2
            End Select

        Catch ex As Exception

        End Try
    End Function

#End Region
End Class
