' Drives a company-person form: on load it reads the user's access string, names, unit, a date and
' group filter into form-wide state, then hides buttons and loads job-group descriptions. Keyboard
' shortcuts and the public entry point call the same button handlers the user clicks, so those
' handlers must accept Nothing or key arguments as sender and e. Closing asks whether to save only
' when bChange is set, and Clear_gCP resets the edit fields and the flags and labels that mark a
' loaded record.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports BriraTix
Partial Public Class frmCompanyPerson
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the name box and runs the search handler directly with Nothing for sender and e, as if
    ''' the search button had been pressed.
    ''' </summary>
    Public Sub OpenPageOnSpesificContact(strContactName As String)
        txtName.Text = strContactName
        btnSearchCP_Click(Nothing, Nothing)
    End Sub
    Private Sub frmCompanyPerson_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            briraTix = New clsLog("CydeLin", False, 0)
            Dim ShowV As New NorvivexShowVerion.Version
            Text = Text & " نسخه :" & ShowV.VersionCaption("CydeLin")
            Dim ThisVersion As New BravoVioClass.clsPersonnelAccess
            sUserAccess = ThisVersion.Search_ENameType(iUserId, sConnect)
            ' InStr returns 0 when the token is absent, so full access needs "~bFullAccess|3" in
            ' the access string. Without it, each finance button stays visible only if its own
            ' "~name|3" token is present, and btnListen is always hidden.
            If InStr(sUserAccess, "~" & "bFullAccess" & "|" & 3) = 0 Then
                bFullAccess = False
                If InStr(sUserAccess, "~" & "NorvivexFinanceForm" & "|" & 3) = 0 Then btnFinance.Visible = False
                If InStr(sUserAccess, "~" & "repFinance" & "|" & 3) = 0 Then btnRepFinance.Visible = False

                btnListen.Visible = False
            Else
                bFullAccess = True
            End If
            Dim ThisGenaral As New BravoVioClass.clsGenaral
            chUserName = ThisGenaral.GeneralQuery_asM(iUserId, sConnect, "SELECT chName + ' ' + chPFName M " & _
                                               "from tblIMS_CompanyPerson where iId=" & iUserId)

            sLatinUserName = ThisGenaral.GeneralQuery_asM(iUserId, sConnect, "select chUserName as M " & _
                                                                    "from tblIMS_Personnel where iUserId=" & _
                                                                    iUserId)
            Dim ss As String = ThisGenaral.GeneralQuery_asM(iUserId, sConnect, "select iCompanyUnitCd as M " & _
                                                                    "from tblIMS_Personnel where iUserId=" & _
                                                                    iUserId)
            ' "Z1" and "Error" are the failure results checked from GeneralQuery_asM; both give
            ' unit 0, and Val also yields 0 for any other non-numeric text.
            If ss <> "Z1" And ss <> "Error" Then
                iUserUnit = Val(ss)
            Else
                iUserUnit = 0
            End If
            Dim ThisSQL As New BravoVioClass.clsSQL
            Dim sDate As String = ThisSQL.SQLDateP(iUserId, sConnect)
            ' Removing the slashes lets the date be held as one number, e.g. "12/34/56" becomes
            ' 123456.
            iFarsiDate = Val(Replace(sDate, "/", ""))

            If bFullAccess = False Then
                Dim ThisCP As New BravoVioClass.clsCompanyPerson
                sGroup = ThisCP.Group(iUserId, sConnect)
                ' The pipe-separated group list becomes a SQL IN filter, e.g. "5|7|" gives " and
                ' P.iUserId In(5,7,)", then the next replace gives In(5,7). The second replace
                ' handles a leading pipe. Full-access users never get this filter set here.
                sGroupQuery = " and P.iUserId In(" & Replace(sGroup, "|", ",") & ")"
                sGroupQuery = Replace(sGroupQuery, ",)", ")")
                sGroupQuery = Replace(sGroupQuery, "(,", "(")

            End If
            Me.Top = 0
            ' The keyboard layout is loaded only on Win32NT platforms.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then LoadKeyboardLayout("00000429", 1)

            Call Fill_User(3)
            ' If the quarantine form id cannot be found, the button is disabled and the rest of
            ' the load still runs.
            If btnQurantine.Enabled = True Then
                ss = ThisGenaral.GeneralQuery_asM(iUserId, sConnect, " select iId as M from tblIMS_Tables" & _
                " where chEFormName='frmQuarantine'")
                If ss = "Z1" Or ss = "Error" Then
                    btnQurantine.Enabled = False
                Else
                    ' The form id found here is kept in iFormId; the quarantine button stays
                    ' enabled only when the lookup succeeded.
                    iFormId = CInt(ss)
                End If
            End If
            Me.Cursor = Cursors.Default
            ' The connection opened here is closed in Finally whether or not reading the job
            ' groups succeeds.
            cn = Connect.ConnectDB(sConnect)
            Dim sQuery As String
            sQuery = "select chDes from tblIMS_CJobGroup "
            cmd = New SqlCommand(sQuery, cn)

            Dim dRead1 As SqlDataReader
            dRead1 = cmd.ExecuteReader
            If dRead1.HasRows Then
                Do While dRead1.Read
                    ' Each trimmed description is added with a trailing pipe, e.g. "A|B|",
                    ' appended to whatever sCJobGroup already holds.
                    sCJobGroup = sCJobGroup & LTrim(RTrim(dRead1.Item("chDes"))) & "|"

                Loop
            End If
            grpWait.Visible = False
            ' The file path comes from the tblIMS_Version row with the highest iId.
            sFilePath = ThisGenaral.GeneralQuery_asM(iUserId, sConnect, "SELECT chFilePath as M FROM tblIMS_Version WHERE iId = (SELECT  MAX(iId) FROM tblIMS_Version)")

            txtName.Focus()
        Catch ex As Exception
            ' Any failure skips the remaining load steps, so later state such as grpWait being
            ' hidden or sFilePath being set may not happen, and the error is only logged.
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\frmCompanyPerson_Load", "Sender:" & sender.ToString, "", 7, 0, "", True, 0)
        Finally
            If cn IsNot Nothing AndAlso (cn.State = ConnectionState.Open) Then
                cn.Close()
            End If
        End Try
    End Sub
    Private Sub frmCompanyPerson_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Call a.Check_Text(e)
    End Sub
    Private Sub frmCP_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Escape
                    Me.Close()
                Case Keys.Enter

                    ' Enter asks the user to choose: Yes searches, No saves only while btnSave is
                    ' enabled, and Cancel does nothing.
                    Select Case msg.ShowMessage(msg.msgType.Question, _
                                  "لطفاً عملیات مورد نظر خود را انتخاب نمایید", _
                                  "جستجو یا ذخیره", "جستجو", "ذخیره", "لغو", MessageBoxButtons.YesNoCancel, _
                                  MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                        Case Windows.Forms.DialogResult.Yes
                            btnSearchCP_Click(sender, e)
                        Case Windows.Forms.DialogResult.No
                            If btnSave.Enabled = True Then
                                btnSave_Click(sender, e)
                            End If
                        Case Windows.Forms.DialogResult.Cancel
                    End Select
                Case Keys.F5

                    btnNew_Click(sender, e)
                Case Keys.F6
                    btnSearchCP_Click(sender, e)
                Case Keys.F8
                    ' Like the button itself, F8 deletes only while btnDelete is enabled.
                    If btnDelete.Enabled = True Then
                        btnDelete_Click(sender, e)
                    End If
                Case Keys.F12
                    btnExpandTree_Click(sender, e)
                Case Keys.F11
                    btnCloseTree_Click(sender, e)
                Case Keys.F4
                    btnRefresh_Click(sender, e)
                Case Keys.F7
                Case Keys.F9
                Case Keys.F10
            End Select
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\frmCP_KeyDown", "Sender:" & sender.ToString, "", 7, 0, "", True, 0)
        End Try
    End Sub
    Private Sub frmCP_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The prompt appears only with unsaved changes. A No result calls Save_Mode, and the close
        ' is not cancelled by either answer.
        If bChange = True Then
            If msg.ShowMessage(msg.msgType.Question, _
                            "تغییرات شما ذخیره نشده .آیا می خواهید عمل ذخیره انجام شود ؟", _
                             "حذف", "خير", "بلي", "", MessageBoxButtons.YesNo,
                 MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign) = Windows.Forms.DialogResult.No Then
                Call Save_Mode()
            Else
            End If
        Else
        End If


    End Sub
    ''' <summary>
    ''' Resets the gCP edit fields and the record markers. With bSavePhone True, the g7 text boxes
    ''' keep their values.
    ''' </summary>
    Private Sub Clear_gCP(ByVal bSavePhone As Boolean)
        Dim obj As Object
        Try
            ' Nothing is cleared when no record id is shown and no change is pending.
            If lblId.Text = "" And bChange = False Then Exit Sub
            For Each obj In gCP.Controls

                If TypeOf obj Is TextBox Then
                    ' The controls are handled through Object with late-bound Text and
                    ' SelectedIndex, so this depends on late binding being allowed.
                    obj.text = ""
                ElseIf TypeOf obj Is ComboBox Then
                    obj.selectedindex = -1
                    obj.text = ""
                End If
            Next
            If bSavePhone = False Then
                For Each obj In g7.Controls

                    If TypeOf obj Is TextBox Then
                        obj.text = ""
                    End If
                Next
            End If
            btnDelete.Enabled = False
            bChange = False
            lblId.Text = ""
            chkQ.Enabled = False
            chkQ.Checked = False
            lblA.Text = ""
            lblATemp.Text = ""
            lblTime.Text = ""
            lblPersonnel.Text = ""
            lblQ.Text = ""
            ' Tag 0 on lblPersonnel and -1 on lblQ are the reset values that mark no record as
            ' loaded.
            lblPersonnel.Tag = 0
            lblQ.Tag = -1
            txtName.Enabled = True
            dgWork.Visible = True
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\Clear_gCP", "", "", 7, 0, "", True, 0)
        End Try
    End Sub
    Private Sub btnR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnR.Click
        Call Fill_Company()
    End Sub
    ''' <summary>
    ''' The same Save_Mode routine is used by the closing prompt, so a save from either path behaves
    ''' the same.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Save_Mode()
    End Sub
End Class
