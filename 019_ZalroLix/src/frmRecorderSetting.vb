''' <summary>
''' Edits one recorder's settings in a form and writes them back to it. btnRefresh_Click fetches a
''' settings text from frmMain.UcZalreRio1 for the recorder named in m_sRecorderName, and Init
''' parses that text into numeric and combo controls. Each setting row has a status picture that
''' tracks its state: Init clears it to Nothing, the change handlers set a synchronize icon and
''' enable Apply, and Apply sends only the rows whose picture is not Nothing. Apply then sets a
''' check or cancel icon from each reply. Cancel and pressing Enter reuse the same apply handler,
''' and Defaults only changes control values, so rows become pending through the change handlers.
''' </summary>
Public Class frmRecorderSetting
    ''' <summary>
    ''' Recorder name passed as the first argument to every UcZalreRio1 call; it also forms the
    ''' window title on refresh.
    ''' </summary>
    Public m_sRecorderName As String = ""
    ''' <summary>
    ''' Applies each pending row in a fixed order, from flash time to ring pattern count, and stops
    ''' at the first failure if the user declines to continue. A row counts as pending when its
    ''' picture is not Nothing, so a row already showing a check or cancel icon from an earlier
    ''' Apply is sent again on the next Apply.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Cursor = Cursors.WaitCursor
        Try
            Dim sResult As String = ""
            If Not picFlashTime.Image Is Nothing Then
                sResult = ""
                sResult = frmMain.UcZalreRio1.FlashTime(m_sRecorderName, CStr(nudFlashTime.Value))
                ' Success is a case-insensitive substring test, so a reply such as "ok: Success"
                ' passes and any other text counts as a failure.
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picFlashTime.Image = My.Resources.Check_16x16
                    ' Repaints at once so each row's icon shows before the next call to the
                    ' recorder blocks the form.
                    Refresh()
                Else
                    picFlashTime.Image = My.Resources.Cancel_16x16

                    Refresh()
                    ' Answering No leaves through Exit Sub before the final step, so Apply stays
                    ' enabled and the remaining rows keep their pending icons; Finally still
                    ' restores the cursor.
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            If Not picCidTimeOut.Image Is Nothing Then
                sResult = ""
                sResult = frmMain.UcZalreRio1.CidTimeOut(m_sRecorderName, CStr(nudCidTimeOut.Value))
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picCidTimeOut.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picCidTimeOut.Image = My.Resources.Cancel_16x16
                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            If Not picMaxRecordTime.Image Is Nothing Then
                sResult = ""
                sResult = frmMain.UcZalreRio1.MaxRecordTime(m_sRecorderName, CStr(nudMaxRecordTime.Value))
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picMaxRecordTime.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picMaxRecordTime.Image = My.Resources.Cancel_16x16
                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If

            If Not picNumberClear.Image Is Nothing Then
                sResult = ""
                sResult = frmMain.UcZalreRio1.NumberClearTimeOut(m_sRecorderName, CStr(nudNumberClearTimeOut.Value))
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picNumberClear.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picNumberClear.Image = My.Resources.Cancel_16x16
                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            If Not picStateClear.Image Is Nothing Then
                sResult = ""
                sResult = frmMain.UcZalreRio1.ClearStateTimeOut(m_sRecorderName, CStr(nudStateClearTimeOut.Value))
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picStateClear.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picStateClear.Image = My.Resources.Cancel_16x16
                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            If Not picOfflineDetection.Image Is Nothing Then
                sResult = ""
                ' The combo's index is sent as text, so index 1 sends "1" and index 0 sends "0".
                sResult = frmMain.UcZalreRio1.OfflineDetection(m_sRecorderName, cmbOfflineDetection.SelectedIndex.ToString)
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picOfflineDetection.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picOfflineDetection.Image = My.Resources.Cancel_16x16
                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            If Not picDriverMonitoring.Image Is Nothing Then
                ' The reply is checked the same way as the other rows.
                If cmbDriverMonitoring.Text = "Yes" Then
                    sResult = frmMain.UcZalreRio1.UsbWatcher(m_sRecorderName, "TRUE")
                Else
                    sResult = frmMain.UcZalreRio1.UsbWatcher(m_sRecorderName, "FALSE")
                End If
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picDriverMonitoring.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picDriverMonitoring.Image = My.Resources.Cancel_16x16
                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            If Not picStereo.Image Is Nothing Then
                sResult = ""
                ' The stereo row, like the offline row, sends the selected index as "0" or "1".
                sResult = frmMain.UcZalreRio1.Stereo(m_sRecorderName, cmbStereoRecoring.SelectedIndex.ToString)
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picStereo.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picStereo.Image = My.Resources.Cancel_16x16

                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            If Not picResetMSPTime.Image Is Nothing Then
                sResult = ""
                sResult = frmMain.UcZalreRio1.ResetMSPTime(m_sRecorderName, nudResetMSP.Value.ToString)
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picResetMSPTime.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picResetMSPTime.Image = My.Resources.Cancel_16x16

                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            If Not picReAlighnTime.Image Is Nothing Then
                sResult = ""
                sResult = frmMain.UcZalreRio1.REALIGHNTIME(m_sRecorderName, nudRealighnTime.Value.ToString)
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picReAlighnTime.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picReAlighnTime.Image = My.Resources.Cancel_16x16

                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            If Not picRingPatternCount.Image Is Nothing Then
                sResult = ""
                sResult = frmMain.UcZalreRio1.RINGPATTERNCOUNT(m_sRecorderName, nudRingPatternCount.Value.ToString)
                If sResult.ToUpper.Contains("SUCCESS") = True Then
                    picRingPatternCount.Image = My.Resources.Check_16x16
                    Refresh()
                Else
                    picRingPatternCount.Image = My.Resources.Cancel_16x16

                    Refresh()
                    If MsgBox("An Error:" & sResult & vbCrLf & "do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End If
            End If
            Cursor = Cursors.Default
            ' Apply is disabled only after every pending row has been attempted without the user
            ' choosing to stop.
            btnApply.Enabled = False
        Catch ex As Exception
            ' An exception from any call ends the pass here and leaves Apply enabled.
            Cursor = Cursors.Default
            MsgBox(ex.Message)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' When changes are pending, Yes applies them and then closes, while No closes without
    ''' applying. With nothing pending the form simply closes.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        If btnApply.Enabled = True Then
            If MsgBox("Your changes not applied, do you want to apply it now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Passing Nothing for the event arguments is harmless because the apply handler
                ' does not read them.
                btnSave_Click(Me, Nothing)
                Close()

            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only sets control values. Each changed value fires its change handler, which marks that row
    ''' pending and enables Apply. A value equal to the current one raises no event, and the reset
    ''' MSP and realign controls are not touched.
    ''' </summary>
    Private Sub btnDefault_Click(sender As Object, e As EventArgs) Handles btnDefault.Click
        nudStateClearTimeOut.Value = 400
        nudFlashTime.Value = 400
        nudMaxRecordTime.Value = 6000
        nudNumberClearTimeOut.Value = 600
        nudCidTimeOut.Value = 6
        cmbOfflineDetection.SelectedIndex = 0
        cmbDriverMonitoring.SelectedIndex = 0
        cmbStereoRecoring.SelectedIndex = 0
        nudRingPatternCount.Value = 12
    End Sub

    ''' <summary>
    ''' Public, so other code can load the settings without a click. Text containing a colon is
    ''' treated as settings; anything else is shown to the user as a message.
    ''' </summary>
    Public Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        Text = m_sRecorderName & " Setting"
        Dim sResult As String = frmMain.UcZalreRio1.Setting(m_sRecorderName)

        If sResult.Contains(":") = True Then
            Init(sResult)
        Else
            MsgBox(sResult)
        End If
        ' Init's value assignments fire the change handlers and enable Apply, so the button is
        ' disabled again after loading.
        btnApply.Enabled = False
    End Sub
    Sub Init(setting As String)
        Try
            setting = setting.Replace(vbLf, "")
            Dim arr As String() = setting.Split(vbCr)
            ' These fallbacks fill the controls when the text has five or fewer lines.
            Dim iFlash As Integer = 400
            Dim iStateClear As Integer = 600
            Dim iNumberClear As Integer = 600
            Dim iCid As Integer = 6
            Dim iMaxRecordTime As Integer = 324000
            Dim sOffline As String = ""
            Dim sDriverMonitoring As String = ""
            Dim sStereo As String = ""
            Dim sRealighnTime As String = ""
            Dim sResetMsp As String = ""
            Dim sRingPatternCount As String = ""
            ' A text with five to seven lines passes this test, but indexing arr(5) to arr(7) then
            ' throws. The outer Catch shows the message, and no control is updated.
            If arr.Length > 4 Then

                Dim ar As String() = arr(1).Split(":")
                ' Only the part between the first and second colon is used, and CInt throws on a
                ' non-numeric value, which aborts the whole load.
                iFlash = CInt(ar(1))
                ar = arr(2).Split(":")
                iStateClear = CInt(ar(1))
                ar = arr(3).Split(":")
                iNumberClear = CInt(ar(1))
                ar = arr(4).Split(":")
                iCid = CInt(ar(1))
                ar = arr(5).Split(":")
                iMaxRecordTime = CInt(ar(1))

                ar = arr(6).Split(":")
                sOffline = ar(1)


                ar = arr(7).Split(":")

                sDriverMonitoring = ar(1)
                ' The trailing items are optional. Each is read in its own Try, so a missing line
                ' leaves its string empty. Index 11 is not read, and the ring pattern count comes
                ' from index 12.
                Try
                    sResetMsp = arr(8).Split(":")(1)
                Catch ex As Exception

                End Try
                Try
                    sRealighnTime = arr(9).Split(":")(1)
                Catch ex As Exception

                End Try
                Try
                    sStereo = arr(10).Split(":")(1)
                Catch ex As Exception

                End Try
                Try
                    sRingPatternCount = arr(12).Split(":")(1)
                Catch ex As Exception

                End Try
            Else
                MsgBox("Bad parameter!")
            End If

            ' Each value is assigned before its picture is cleared. The assignment fires the
            ' change handler, which sets the synchronize icon, and clearing the picture afterwards
            ' marks the row as in sync.
            nudCidTimeOut.Value = iCid
            picCidTimeOut.Image = Nothing

            nudFlashTime.Value = iFlash
            picFlashTime.Image = Nothing

            nudMaxRecordTime.Value = iMaxRecordTime
            picMaxRecordTime.Image = Nothing

            nudNumberClearTimeOut.Value = iNumberClear
            picNumberClear.Image = Nothing

            nudStateClearTimeOut.Value = iStateClear
            picStateClear.Image = Nothing

            ' The value is compared after uppercasing and removing spaces and line breaks, so "
            ' true" selects index 1 and any other text selects index 0.
            If sOffline.ToUpper.Replace(vbLf, "").Replace(vbCr, "").Replace(" ", "") = "TRUE" Then
                cmbOfflineDetection.SelectedIndex = 1
            Else
                cmbOfflineDetection.SelectedIndex = 0
            End If
            picOfflineDetection.Image = Nothing

            If sDriverMonitoring.ToUpper.Replace(vbLf, "").Replace(vbCr, "").Replace(" ", "") = "TRUE" Then
                cmbDriverMonitoring.SelectedIndex = 1
            Else
                cmbDriverMonitoring.SelectedIndex = 0
            End If
            picDriverMonitoring.Image = Nothing
            Try
                ' This check is case-sensitive and uses Contains, so "true" selects index 0 while
                ' "NOT TRUE" selects index 1.
                If sStereo.Contains("TRUE") Then
                    cmbStereoRecoring.SelectedIndex = 1
                Else
                    cmbStereoRecoring.SelectedIndex = 0
                End If
                picStereo.Image = Nothing
            Catch ex As Exception

            End Try
            Try
                ' An empty or non-numeric value sets -1. If the control does not accept that
                ' value, the assignment throws, the inner Catch swallows it, and the picture keeps
                ' the icon set by the change handler.
                If IsNumeric(sResetMsp) Then
                    nudResetMSP.Value = CInt(sResetMsp)
                Else
                    nudResetMSP.Value = -1
                End If
                picResetMSPTime.Image = Nothing
            Catch ex As Exception

            End Try
            Try
                If IsNumeric(sRealighnTime) Then
                    nudRealighnTime.Value = CInt(sRealighnTime)
                Else
                    nudRealighnTime.Value = -1
                End If
                picReAlighnTime.Image = Nothing
            Catch ex As Exception

            End Try

            Try
                If IsNumeric(sRingPatternCount) Then
                    nudRingPatternCount.Value = CInt(sRingPatternCount)
                Else
                    nudRingPatternCount.Value = -1
                End If
                picRingPatternCount.Image = Nothing
            Catch ex As Exception

            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Shared by all numeric controls; it finds the changed control's row by comparing control
    ''' names and marks that row pending.
    ''' </summary>
    Private Sub nudMaxRecordTime_ValueChanged(sender As Object, e As EventArgs) Handles nudCidTimeOut.ValueChanged,
        nudFlashTime.ValueChanged, nudMaxRecordTime.ValueChanged, nudNumberClearTimeOut.ValueChanged,
        nudStateClearTimeOut.ValueChanged, nudRealighnTime.ValueChanged, nudResetMSP.ValueChanged,
        nudRingPatternCount.ValueChanged
        btnApply.Enabled = True
        Try
            ' A sender that is not a NumericUpDown makes the cast throw; the empty Catch then
            ' leaves only Apply enabled.
            Dim sName As String = CType(sender, NumericUpDown).Name
            Select Case sName
                Case nudCidTimeOut.Name
                    picCidTimeOut.Image = My.Resources.Synchronize_16x16
                Case nudFlashTime.Name
                    picFlashTime.Image = My.Resources.Synchronize_16x16

                Case nudMaxRecordTime.Name
                    picMaxRecordTime.Image = My.Resources.Synchronize_16x16

                Case nudNumberClearTimeOut.Name
                    picNumberClear.Image = My.Resources.Synchronize_16x16

                Case nudStateClearTimeOut.Name
                    picStateClear.Image = My.Resources.Synchronize_16x16

                Case nudRealighnTime.Name
                    picReAlighnTime.Image = My.Resources.Synchronize_16x16
                Case nudResetMSP.Name
                    picResetMSPTime.Image = My.Resources.Synchronize_16x16

                Case nudRingPatternCount.Name
                    picRingPatternCount.Image = My.Resources.Synchronize_16x16
            End Select

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Marks the offline row pending; Init later clears this icon when it sets the index during a
    ''' load.
    ''' </summary>
    Private Sub cmbOfflineDetection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOfflineDetection.SelectedIndexChanged
        picOfflineDetection.Image = My.Resources.Synchronize_16x16
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Pressing Enter in any setting control runs a full Apply while changes are pending.
    ''' </summary>
    Private Sub nudFlashTime_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbOfflineDetection.KeyDown, nudFlashTime.KeyDown, nudMaxRecordTime.KeyDown, nudNumberClearTimeOut.KeyDown, nudStateClearTimeOut.KeyDown, cmbDriverMonitoring.KeyDown, cmbStereoRecoring.KeyDown, nudCidTimeOut.KeyDown, nudRealighnTime.KeyDown, nudResetMSP.KeyDown, nudRingPatternCount.KeyDown
        ' Enter applies only while changes are pending; otherwise the key does nothing here.
        If e.KeyCode = Keys.Enter AndAlso btnApply.Enabled = True Then btnSave_Click(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Marks the driver monitoring row pending; Apply sends "TRUE" or "FALSE" for it from the
    ''' combo's text.
    ''' </summary>
    Private Sub cmbDriverMonitoring_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDriverMonitoring.SelectedIndexChanged
        picDriverMonitoring.Image = My.Resources.Synchronize_16x16
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Marks the stereo row pending; Apply sends the selected index for it.
    ''' </summary>
    Private Sub cmbStereoRecoring_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStereoRecoring.SelectedIndexChanged
        picStereo.Image = My.Resources.Synchronize_16x16
        btnApply.Enabled = True
    End Sub
End Class
