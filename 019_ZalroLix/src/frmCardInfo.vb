''' <summary>
''' Shows a read-only summary of one card's hardware and configuration details, given as
''' preformatted strings. Callers fill it through Init before displaying it, and the Close button
''' dismisses it.
''' </summary>
Public Class frmCardInfo

    ''' <summary>
    ''' Each string goes straight into its own label without parsing, except the data TCP port,
    ''' which goes into a text box. Init also sets the button and window captions, so it should run
    ''' before the form is shown.
    ''' </summary>
    Public Sub Init(ByVal sJumperid As String, ByVal sModel As String, ByVal sCardSignallingType As String, ByVal sSampleCoding As String, ByVal sCardDSPType As String, ByVal sUSBIndex As String, ByVal sIOMode As String, ByVal sDataChannelCount As String, ByVal sE1Type0 As String, ByVal sE1Type1 As String, ByVal sFeatures As String, ByVal sDataTCP As String, ByVal sSp0TCP As String, ByVal sSp16TCP As String, ByVal sHDLC As String)
        lblJumperId.Text = sJumperid
        lblModel.Text = sModel
        lblCardSignallingtype.Text = sCardSignallingType
        lblSamplecoding.Text = sSampleCoding
        lblCardDSPType.Text = sCardDSPType
        lblUSBIndex.Text = sUSBIndex
        lblAvailableIOMode.Text = sIOMode
        lblDataChannelCount.Text = sDataChannelCount
        lblE1ChipType0.Text = sE1Type0
        lblE1ChipType1.Text = sE1Type1
        lblFeatures.Text = sFeatures
        txtDataTCPPort.Text = sDataTCP
        lblSp0.Text = sSp0TCP
        lblSp16.Text = sSp16TCP

        lblHDLC.Text = sHDLC
        ' The comparison is between strings, not numbers, so values such as "0", "1" or an empty
        ' string are replaced by "None", while "2" or "3" are kept.
        If sHDLC < "2" Then lblHDLC.Text = "None"

        btnClose.Text = "Close"
        Me.Text = "Card Info."

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing ends the dialog; the form has no other exit path of its own.
        Me.Close()
    End Sub
End Class
