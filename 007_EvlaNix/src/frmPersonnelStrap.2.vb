' Sets up and resets a personnel attendance and pay-slip window. The constructor stores the
' connection, user and access string. The Load handler uses them to check access, read the current
' Persian date, fill the year and month combos and load option values. Choosing a person through
' the paired code and name combos clears every grid and counter, checks access to that person and
' refills the grids. Sum totals the hours:minutes values in the time grid into the h4 and m4
' boxes.
Imports TFLicenceGeneralTools.clsCheck

Partial Public Class frmPersonnelStrap
    Inherits System.Windows.Forms.Form

    Private bug As New BravoVioClass.clsBug
    Private msg As New BravoVioClass.clsConvertButton
    Public Declare Function LoadKeyboardLayout Lib "user32" Alias "LoadKeyboardLayoutA" (ByVal pwszKLID As String, ByVal Flags As Integer) As Integer
    Private imsModule As New BravoVioClass.clsIMS_Module

    ''' <summary>
    ''' The three values are stored before InitializeComponent runs, and every later handler reads
    ''' them from these fields.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String, ByVal UserId As Integer, ByVal UserAccess As String)
        iUserId = UserId
        sConnect = ConnectionString
        sUserAccess = UserAccess
        InitializeComponent()
    End Sub

    Private Sub frmPersonnelStrap_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Every key press on the form goes to Check_Text with its event args, so any change it
        ' makes to e applies to the whole form.
        imsModule.Check_Text(e)
    End Sub

    Private Sub frmPersonnelStrap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' When the check fails, nothing is filled and the form closes itself.
        If CheckIMS2(sConnect, True) = True Then
            Try
                Me.Visible = True
                Me.Opacity = 1.0#

                '-------------------------------------------Show Version-------------------------------------------------------
                Dim ver As New NorvivexShowVerion.Version
                Dim sVer As String = " نسخه :" & ver.VersionCaption("EvlaNix")
                Me.Text = Me.Text & sVer
                '-------------------------------------------------------------------------------------------------

                If InStr(sUserAccess, "~bFullAccess|3") <> 0 Then
                    bFullaccess = True
                Else
                    If InStr(sUserAccess, "~frmPersonnelStrap|") = 0 Then
                        dgTime.AllowUserToAddRows = False
                        dgTime.AllowUserToDeleteRows = False
                        grpGratuality.Enabled = False
                        bFullaccess = False
                    Else
                        bFullaccess = True
                    End If
                End If

                Dim SQL As New BravoVioClass.clsSQL
                Dim sDate As String = SQL.SQLDateP(iUserId, sConnect)
                iFarsiDate = Val(Replace(sDate, "/", "", 1, -1, CompareMethod.Binary))
                chDay = SQL.SQLDateP(iUserId, sConnect)

                Top = 0
                ' دستور باز کردن کيبرد فارسي
                Dim P As String = "00000429"
                ' The layout is loaded only on NT-family platforms.
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then LoadKeyboardLayout(P, 1)

                Fill_cmbYear()

                txtDate.Text = chDay
                mskDate.Text = iFarsiDate
                cmbYear.SelectedItem = Microsoft.VisualBasic.Strings.Left(iFarsiDate, 4)
                ' Continuing the example, Left gives "140205" and Right gives "05", so month 5
                ' selects combo index 4.
                iMonth = Microsoft.VisualBasic.Strings.Left(iFarsiDate, 6)
                iMonth = Microsoft.VisualBasic.Strings.Right(iMonth, 2)
                cmbMonth.SelectedIndex = iMonth - 1

                dgStrap.Columns(1).HeaderText = ""
                dgStrap.Columns(2).HeaderText = cmbMonth.SelectedItem & Microsoft.VisualBasic.Strings.Left(iFarsiDate, 4)

                Load_OptionsInfo()
                ' A restricted user is pinned to their own code, and the person and selection
                ' combos are disabled so no one else can be chosen.
                If bFullaccess = False Then
                    btnRep.Visible = True
                    btnHelp.Visible = True
                    cmbUCd.SelectedItem = iUserId.ToString
                    cmbU.Enabled = False
                    cmbPSelect.Enabled = False
                    chk1.Visible = False
                    chkEidi.Enabled = False
                End If

                cmbPSelect.SelectedIndex = 1
                ' Selecting the code triggers the chain of the two SelectedIndexChanged handlers,
                ' which loads the grids for this user. The chain stops because setting an
                ' unchanged index raises no further event.
                cmbUCd.SelectedItem = iUserId.ToString
                ' The person handler overwrites the title and drops the version text, so any copy
                ' is stripped first and the version is appended once.
                Me.Text = Replace(Me.Text, sVer, "") & sVer
                cmbUCd.Enabled = False
            Catch ex As Exception
                bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\frmPersonnelStrap_Load", "", "", 7, 0, "", True, 0)
            End Try
        Else
            ' BeginInvoke queues the close so that it runs after the Load handler returns, not
            ' from inside it.
            Me.BeginInvoke(New MethodInvoker(AddressOf CloseMe))
        End If
    End Sub

    Private Sub CloseMe()
        Me.Close()
    End Sub

    Private Sub Fill_cmbYear()
        cmbYear.Items.Clear()
        Dim General As New BravoVioClass.clsGenaral

        ' The query result is one string with years separated by "~".
        Dim Res As String = General.GeneralQuery_asM(iUserId, sConnect, "select distinct iYear as M1 from tblIMS_Calendar", -1)
        Dim s As String() = Split(Res, "~")
        ' The last piece is never added. For example, "1401~1402~" splits into three pieces and
        ' adds only 1401 and 1402.
        For i As Integer = 0 To UBound(s) - 1
            cmbYear.Items.Add(s(i))
        Next
    End Sub

    Private Sub Load_OptionsInfo()
        Try
            Dim OPT As New BravoVioClass.clsOptions
            sRes = OPT.Load(iUserId, sConnect)
            ' "Z1" and an empty result leave the boxes unchanged. Any other value is read as a
            ' "|"-separated record.
            Select Case sRes
                Case "Z1"
                    ' -- No Data
                Case "Error"
                    msg.ShowMessage(0, ".بروز خطا، لطفاًً فايل خطا را ببينيد", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                Case ""
                    ' -- No Data
                Case Else
                    Dim s As String() = Split(sRes, "|")

                    ' Only fields 8 to 18 are used. A shorter record throws an index error, which
                    ' the Catch logs, and the boxes set before that field keep their new values.
                    txtLate.Text = s(8)
                    nLateNo.Text = s(9)
                    txtEnd.Text = s(10)
                    txtParticular.Text = s(11)
                    txtKartSub.Text = s(12)
                    txtLateSub.Text = s(13)
                    txtWorkRepSub.Text = s(14)
                    txtWorkHour.Text = s(15)
                    txtWorkHourSub.Text = s(16)
                    txtInsuranceHour.Text = s(17)
                    txtInsurancePrice.Text = s(18)
            End Select
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\Load_OptionsInfo", "", "", 7, 0, "", True, 0)
        End Try
    End Sub

    Private Sub Sum()
        Try
            Dim s As String()
            Dim iMinutes, iHours As Integer
            For i As Integer = 0 To dgTime.Rows.Count - 1
                If InStr(dgTime.Rows(i).Cells("chDef").Value, ":") <> 0 Then
                    s = Split(dgTime.Rows(i).Cells("chDef").Value, ":")
                    ' iHours collects the part before the colon and iMinutes the part after it. Rows
                    ' without a colon are skipped, and non-numeric parts add 0.
                    iHours = iHours + Val(s(0))
                    iMinutes = iMinutes + Val(s(1))
                End If
            Next i

            ' Whole sixties of iMinutes are carried into iHours. For example, "2:45" and "1:30" give
            ' iHours=3 and iMinutes=75, which becomes iHours=4 and iMinutes=15.
            If iMinutes >= 60 Then
                Dim iCarriedHours As Integer = iMinutes \ 60
                iMinutes = iMinutes - iCarriedHours * 60
                iHours = iHours + iCarriedHours
            End If

            ' Minutes go to m4 and hours to h4. When no row has a colon, both show 0.
            m4.Text = iMinutes
            h4.Text = iHours
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\Sum", "", "", 7, 0, "", True, 0)
        End Try
    End Sub

    Private Sub cmbUCd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUCd.SelectedIndexChanged
        cmbU.SelectedIndex = cmbUCd.SelectedIndex
    End Sub

    Private Sub cmbU_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbU.SelectedIndexChanged
        Try
            ' Printing stays disabled and all grids and counters are cleared before the access
            ' check. A person the user may not see is therefore left with an empty form.
            btnPrintSave.Enabled = False
            chkEidi.Checked = False
            btnHelp.Focus()
            cmbUCd.SelectedIndex = cmbU.SelectedIndex
            lblPersonnelStrapId.Text = ""
            frmClear()
            If InStr(sUserAccess, "~bFullAccess|3") = 0 Then
                Dim ACC As New BravoVioClass.clsIMS_Module
                If ACC.UserAcc(iUserId, sConnect, CInt(cmbUCd.SelectedItem), False) = False Then Exit Sub
            End If
            ' With no person selected, the card number and the title are reset and no grid is
            ' filled.
            If cmbUCd.SelectedIndex = -1 Then
                txtKartNumber.Text = ""
                Me.Text = "ساعت حضوروغیاب و فیش حقوقی "
                Exit Sub
            End If
            Me.Text = " ساعت حضوروغیاب و فیش حقوقی خانم/آقای " & cmbU.SelectedItem & "  " & cmbMonth.SelectedItem & "  " & cmbYear.SelectedItem
            Fill_KartNo()
            Fill_dgTime()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\cmbU_SelectedIndexChanged", "", "", 7, 0, "", True, 0)
        End Try
    End Sub

    Private Sub frmClear()
        dgStrap.Rows.Clear()
        h4.Text = 0
        m4.Text = 0
        txtLateNo.Text = 0
        txtLateOkNo.Text = 0
        txtDailyWorkNo.Text = 0
        txtDailyWorkOkNo.Text = 0
        txtKartNo.Text = 0
        txtKartOkNo.Text = 0
        txtEndOkNo.Text = 0
        txtEndNo.Text = 0
        txtWorkNo.Text = 0
        txtParticularDayNo.Text = 0
        ' The strap grid headers take the current person, month and year, so frmClear should run
        ' after those selections change.
        dgStrap.Columns(1).HeaderText = cmbU.SelectedItem
        dgStrap.Columns(2).HeaderText = cmbMonth.SelectedItem & cmbYear.SelectedItem

        dgGratuity.Rows.Clear()
        dgGratuityManual.Rows.Clear()
        dgTime.Rows.Clear()

        btnFactor.Visible = False
    End Sub
End Class
