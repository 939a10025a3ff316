' The rest of frmPersonnelStrap (missing from the first commit): the staff list that cmbPSelect picks, the picked
' employee's attendance card number (tblIMS_Personnel.iKartNo) and the month's times its card was read at the clocks
' (tblIMS_ClockRecord), and the handlers of the three selectors that refill them.
Imports System.Data.SqlClient
Imports System.Globalization

Partial Public Class frmPersonnelStrap

    Private Sub cmbPSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbPSelect.SelectedIndexChanged
        Fill_User(cmbPSelect.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Another month or year reloads the picked employee. Load sets both before any employee is picked.
    ''' </summary>
    Private Sub cmbMonth_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMonth.SelectedIndexChanged, cmbYear.SelectedIndexChanged
        If cmbMonth.SelectedIndex < 0 OrElse cmbYear.SelectedIndex < 0 Then Exit Sub
        iMonth = cmbMonth.SelectedIndex + 1
        If cmbUCd.SelectedIndex <> -1 Then cmbU_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' The staff cmbPSelect picks into cmbU (names) and cmbUCd (ids): 0 without a login, 1 with one, 2 former, 3 all.
    ''' </summary>
    Private Sub Fill_User(ByVal iSelect As Integer)
        Try
            imsModule.Fill_User(iUserId, sConnect, iSelect, cmbU, cmbUCd)
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\Fill_User", "iSelect:" & iSelect, "", 7, 0, ex.Message, True, 0)
        End Try
    End Sub

    Private Sub Fill_KartNo()
        Dim General As New BravoVioClass.clsGenaral
        Dim s As String = General.GeneralQuery_asM(iUserId, sConnect, "SELECT iKartNo AS M FROM tblIMS_Personnel WHERE iUserId=" & Val(cmbUCd.SelectedItem))
        txtKartNumber.Text = IIf(s = "Z1" Or s = "Error", "", s)
    End Sub

    ''' <summary>
    ''' One row a day of the picked month on which the card was read: the first reading is the arrival, the last the
    ''' departure, and their difference the presence "h:mm".
    ''' </summary>
    Private Sub Fill_dgTime()
        dgTime.Rows.Clear()
        If txtKartNumber.Text = "" Then Exit Sub
        Dim pc As New PersianCalendar
        Using cn As SqlConnection = New BravoVioClass.clsConnectDB().ConnectDB(sConnect)
            Dim cmd As New SqlCommand("SELECT chDate, MIN(chTime), MAX(chTime), COUNT(*) FROM tblIMS_ClockRecord " &
                                      "WHERE iKartNo = @iKartNo AND chDate LIKE @chDate GROUP BY chDate ORDER BY chDate", cn)
            cmd.Parameters.AddWithValue("@iKartNo", Val(txtKartNumber.Text))
            cmd.Parameters.AddWithValue("@chDate", cmbYear.SelectedItem & "/" & Format(cmbMonth.SelectedIndex + 1, "00") & "/%")
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            While dr.Read()
                Dim d As String() = Split(dr(0), "/")
                With dgTime.Rows(dgTime.Rows.Add())
                    .Cells("chWDay").Value = New CultureInfo("fa-IR").DateTimeFormat.GetDayName(pc.ToDateTime(d(0), d(1), d(2), 0, 0, 0, 0).DayOfWeek)
                    .Cells("chDate").Value = dr(0)
                    .Cells("chIn").Value = dr(1)
                    If dr(3) > 1 Then
                        .Cells("chOut").Value = dr(2)
                        Dim t As TimeSpan = TimeSpan.Parse(dr(2)) - TimeSpan.Parse(dr(1))
                        .Cells("chDef").Value = Int(t.TotalHours) & ":" & t.Minutes.ToString("00")
                    End If
                End With
            End While
        End Using
    End Sub
End Class
