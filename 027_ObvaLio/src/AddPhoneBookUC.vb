' Provides a control for adding or editing a phone book contact, either as a person or as a
' company. The radio buttons choose which fields are shown. The refresh button loads companies on
' a background worker into two parallel combo boxes: names, and a hidden list of ids. Saving
' builds a clsContact from the fields and stamps it with today's Persian date. It calls update
' when btnEdit.Tag holds an id above zero, and Save otherwise. The returned id is kept in
' btnEdit.Tag, so later saves become updates.
Imports System.Globalization
Imports System.ComponentModel

Imports MSITelsaCoDBMng
Imports NorvivexClientLogMgr

Public Class AddPhoneBookUC

    ''' <summary>
    ''' Used only after a save whose reply is flagged with "Z", to attach the saved contact to the
    ''' current offline call.
    ''' </summary>
    Private pl As New clsPlayedLog

    ''' <summary>
    ''' Raised with the id and name taken from the save reply, only when the reply's first part
    ''' contains "Z".
    ''' </summary>
    Public Event OnUpdated(ByVal sCallId As String, ByVal iPhoneBookId As Integer, ByVal schName As String)

    ''' <summary>
    ''' Handles both radio buttons. A person shows the company picker and the person-only name
    ''' field, while a company shows the company type instead.
    ''' </summary>
    Private Sub rbPerson_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPerson.CheckedChanged, rbCompany.CheckedChanged
        lblcCompanies.Visible = rbPerson.Checked
        cmbCompanies.Visible = rbPerson.Checked
        btnRefreshCompanies.Visible = rbPerson.Checked
        lblPFName.Visible = rbPerson.Checked
        cmbCompanyType.Visible = Not rbPerson.Checked
        txtchpfName.Visible = rbPerson.Checked
        lblCompanyType.Visible = Not rbPerson.Checked
    End Sub

    ''' <summary>
    ''' Lets the host refresh field visibility after setting the radio buttons in code; the handler
    ''' ignores its arguments, so Nothing is passed.
    ''' </summary>
    Public Sub rbPersonCheckedChanged()
        rbPerson_CheckedChanged(Me, Nothing)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshCompanies.Click
        ' The IsBusy check stops a second RunWorkerAsync, which would throw while the worker runs.
        ' The button stays disabled until the completed handler re-enables it.
        If Me.bwLoad.IsBusy = False Then
            Me.btnRefreshCompanies.Enabled = False
            Me.bwLoad.RunWorkerAsync()
        End If
    End Sub

    Private Sub frmContactInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = "اطلاعات تماس"
    End Sub

    Private Sub cmbCompanies_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbCompanies.KeyDown, txtchName.KeyDown, txtchpfName.KeyDown, cmbCompanyType.KeyDown, txtchE_Mail.KeyDown, txtchWebPage.KeyDown, txtchPostalcode.KeyDown, txtchAddress.KeyDown, txtchNote.KeyDown, txtchFax.KeyDown, txtchMobile.KeyDown, txtt10.KeyDown, txtt9.KeyDown, txtt8.KeyDown, txtt7.KeyDown, txtt6.KeyDown, txtt5.KeyDown, txtt4.KeyDown, txtt3.KeyDown, txtt2.KeyDown, txtt1.KeyDown

        ' Enter in any of the listed fields saves, as if btnEdit were clicked. Escape is caught
        ' but does nothing.
        If e.KeyData = Keys.Enter Then
            btnEdit_Click(Me, Nothing)

        ElseIf e.KeyData = Keys.Escape Then
        End If
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim iDate As Integer = 0
        Try
            Dim oCalendar As New PersianCalendar()
            ' Packs the date as yyyymmdd, for example year 1402, month 7, day 15 gives 14020715000
            ' + 700 + 15 = 14020715. If the calendar throws, the date stays 0.
            iDate = (oCalendar.GetYear(Now()) * 10000)
            iDate += (oCalendar.GetMonth(Now()) * 100)
            iDate += oCalendar.GetDayOfMonth(Now())
        Catch ex As Exception
        End Try
        ' An empty name ends the save before any contact is built.
        If txtchName.Text.Length = 0 Then
            MsgBox("Please Insert Contact Name!")
            Me.txtchName.Focus()
            Return
        End If

        Try
            Dim oCont As New clsContact
            oCont.bC = rbCompany.Checked
            ' The Tag carries the company id: -1 marks the contact as a company, and 0 marks a
            ' person with no company.
            If oCont.bC Then
                cmbCompanies.Tag = -1
            ElseIf cmbCompanies.Text = "" Then
                cmbCompanies.Tag = 0
            ElseIf Not cmbCompanies.SelectedItem Is Nothing Then
                ' cmbCompanyids is a hidden list that runs parallel to cmbCompanies, so the same
                ' index gives the company id. If text was typed but no item is selected, the typed
                ' text is matched against the list, and 0 is used when it matches no company.
                cmbCompanies.Tag = cmbCompanyids.Items.Item(cmbCompanies.SelectedIndex)
            Else
                ' FindStringExact returns -1 when nothing matches, which falls through to id 0.
                Dim iIdx As Integer = cmbCompanies.FindStringExact(cmbCompanies.Text)
                cmbCompanies.Tag = If(iIdx >= 0, cmbCompanyids.Items.Item(iIdx), 0)
            End If

            oCont.bDelete = False
            oCont.chAddress = txtchAddress.Text
            oCont.chE_Mail = txtchE_Mail.Text
            oCont.chFax = txtchFax.Text
            oCont.chMobile = txtchMobile.Text
            oCont.chName = txtchName.Text
            oCont.chNote = txtchNote.Text
            oCont.chPFName = txtchpfName.Text
            oCont.chPostalCode = txtchPostalcode.Text
            oCont.chTel1 = txtt1.Text
            oCont.chTel2 = txtt2.Text
            oCont.chTel3 = txtt3.Text
            oCont.chTel4 = txtt4.Text
            oCont.chTel5 = txtt5.Text
            oCont.chTel6 = txtt6.Text
            oCont.chTel7 = txtt7.Text
            oCont.chTel8 = txtt8.Text
            oCont.chTel9 = txtt9.Text
            oCont.chTel10 = txtt10.Text
            oCont.chWeb_Page = txtchWebPage.Text
            ' CInt turns a Tag of Nothing into 0. A Tag that is not numeric throws, and the
            ' message box below reports it.
            oCont.iCId = CInt(cmbCompanies.Tag)
            ' Gives -1 when no company type is selected.
            oCont.iCType = cmbCompanyType.SelectedIndex
            oCont.iCJobGroupCd = CInt(cmbJobGroup.Tag)
            oCont.iCityCd = CInt(cmbCity.Tag)
            oCont.iPJobTitleCd = CInt(cmbJobTitle.Tag)
            oCont.iDate = iDate.ToString
            oCont.iUerId = 1
            Dim sRet As String = ""
            If Not btnEdit.Tag Is Nothing AndAlso Not IsDBNull(btnEdit.Tag) AndAlso btnEdit.Tag > 0 Then
                oCont.iId = CInt(btnEdit.Tag)
                sRet = oCont.update()
            Else
                sRet = oCont.Save()
            End If
            If sRet <> "" Then
                ' The reply is split on "|". Part 1 is the id and part 2 the name, and replies
                ' with fewer than three parts are ignored.
                Dim sSaveRet As String() = sRet.Split(New Char() {"|"c})
                If sSaveRet.Length > 2 Then
                    If sSaveRet(0).Contains("Z") Then
                        pl.UpdateOfflineCallInfo(clsObvaLio.m_sCallId, CInt(sSaveRet(1)), sSaveRet(2), Me.txtt1.Text, Me.txtt2.Text, Me.txtt3.Text, Me.txtt4.Text, Me.txtt5.Text, Me.txtt6.Text, Me.txtt7.Text, Me.txtt8.Text, Me.txtt9.Text, Me.txtt10.Text, Me.txtchMobile.Text, Me.txtchFax.Text, True)
                        RaiseEvent OnUpdated(clsObvaLio.m_sCallId, CInt(sSaveRet(1)), sSaveRet(2))
                    End If
                    btnEdit.Tag = sSaveRet(1)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub bwLoad_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwLoad.DoWork
        Try
            Dim oCp As New clsCompanyPerson
            ' If the fill throws, e.Result stays Nothing. CBool turns that into False in the
            ' completed handler, which shows the failure message.
            e.Result = oCp.FillCompanyPerson()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bwLoad_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwLoad.RunWorkerCompleted
        Me.btnRefreshCompanies.Enabled = True
        If Not CBool(e.Result) Then
            MsgBox("Can not load the companies!")
            Return
        End If
        Try
            ' Both lists are cleared and filled row by row together, keeping their indexes aligned
            ' for the id lookups in btnEdit_Click.
            Me.cmbCompanyids.Items.Clear()
            Me.cmbCompanies.Items.Clear()
            If Not clsCompanyPerson.m_tb Is Nothing AndAlso clsCompanyPerson.m_tb.Rows.Count > 0 Then
                For i As Integer = 0 To clsCompanyPerson.m_tb.Rows.Count - 1
                    Me.cmbCompanyids.Items.Add(clsCompanyPerson.m_tb.Rows(i)("iId"))
                    Me.cmbCompanies.Items.Add(clsCompanyPerson.m_tb.Rows(i)("chName"))
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
