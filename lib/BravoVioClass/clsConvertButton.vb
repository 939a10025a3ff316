' BravoVioClass.clsConvertButton (missing from the first commit): the office forms' message box, whose buttons carry
' the captions the caller gives (Persian) instead of the system's.
Public Class clsConvertButton
    ''' <summary>
    ''' Shows sText in a modal dialog built from a plain Form rather than the system message box, so
    ''' each button can carry the caller's caption. The eButtons value sets which DialogResults the
    ''' buttons return. The captions b1 to b3 pair with those results by index. The eDefault value
    ''' picks the accept button. The eIcon value adds a system icon on the left.
    ''' </summary>
    Public Enum msgType
        Message = 0
        Question = 1
    End Enum

    ''' <summary>
    ''' Shows sText modally. The buttons are those of eButtons in their usual order; b1, b2 and b3 caption the
    ''' first, second and third of them where not blank. Returns the DialogResult of the button pressed.
    ''' </summary>
    Public Function ShowMessage(ByVal iType As Integer, ByVal sText As String, ByVal sCaption As String, ByVal b1 As String, ByVal b2 As String, ByVal b3 As String,
                                ByVal eButtons As MessageBoxButtons, ByVal eIcon As MessageBoxIcon, ByVal eDefault As MessageBoxDefaultButton, ByVal eOptions As MessageBoxOptions) As DialogResult
        ' The results are listed in display order, so results(i) pairs with captions(i). For
        ' example, YesNoCancel makes b2 the No button, and any unlisted value gives a single OK
        ' button.
        Dim results() As DialogResult
        Select Case eButtons
            Case MessageBoxButtons.OKCancel : results = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo : results = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.YesNoCancel : results = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.RetryCancel : results = {DialogResult.Retry, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore : results = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case Else : results = {DialogResult.OK}
        End Select
        Dim captions() As String = {b1, b2, b3}
        Using frm As New Form
            frm.Text = sCaption
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.MinimizeBox = False
            frm.MaximizeBox = False
            frm.ShowInTaskbar = False
            frm.ClientSize = New Size(420, 150)
            ' Either right-to-left option mirrors the whole dialog.
            If (eOptions And (MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading)) <> 0 Then frm.RightToLeft = RightToLeft.Yes
            Dim lbl As New Label With {.Text = sText, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Name = "lblText"}
            Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft}
            ' The panel flows right to left, so adding the last button first leaves the first
            ' button leftmost, in the usual left-to-right order.
            For i As Integer = results.Length - 1 To 0 Step -1
                Dim btn As New Button With {.DialogResult = results(i), .Name = "btn" & i}
                ' A blank or missing caption falls back to the result's enum name, such as
                ' "Cancel".
                btn.Text = If(captions(i) Is Nothing OrElse captions(i).Trim() = "", results(i).ToString(), captions(i))
                pnl.Controls.Add(btn)
                ' The default-button values are 0, 256 and 512, so shifting right by 8 gives
                ' indexes 0, 1 and 2. For example, Button2 selects btn1.
                If i = CInt(eDefault) >> 8 Then frm.AcceptButton = btn
            Next
            ' The label is added first so it is docked last and fills the space the bottom panel
            ' and icon leave.
            frm.Controls.Add(lbl)
            frm.Controls.Add(pnl)
            If eIcon <> MessageBoxIcon.None Then
                ' Information covers the icon values not matched below.
                Dim ico As Icon = SystemIcons.Information
                Select Case eIcon
                    Case MessageBoxIcon.Exclamation : ico = SystemIcons.Exclamation
                    Case MessageBoxIcon.Question : ico = SystemIcons.Question
                    Case MessageBoxIcon.Error : ico = SystemIcons.Error
                End Select
                frm.Controls.Add(New PictureBox With {.Image = ico.ToBitmap(), .Dock = DockStyle.Left, .Width = 48, .SizeMode = PictureBoxSizeMode.CenterImage})
            End If
            ' The pressed button's DialogResult closes the dialog and is returned.
            Return frm.ShowDialog()
        End Using
    End Function
End Class
