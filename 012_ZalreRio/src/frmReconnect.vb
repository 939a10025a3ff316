' Shows a countdown dialog after connection attempts fail and decides whether the caller retries.
' Init must run before the form loads, because the Load message reads the server and attempt count
' it sets. Each Timer1 tick advances the counter, and the 21st tick sets ucZalreRio.this.Retry to
' True and closes the form. Cancelling, once the user confirms, sets Retry to False.
Imports System.Windows.Forms
Public Class frmReconnect
    ''' <summary>
    ''' Holds the local computer name until Init replaces it.
    ''' </summary>
    Private m_Server As String = My.Computer.Name
    Private m_Itry As Integer = 0
    Private m_icount As Integer = 0
    Private Sub btnConnectNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnectNow.Click

        ' Closes without setting Retry.
        Me.Close()
    End Sub

    Private Sub btnCancelConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelConnection.Click

        If MsgBox("Are you sure you want to disconnect completely from " & m_Server, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, ) = MsgBoxResult.No Then

            Exit Sub
        End If

        ucZalreRio.this.Retry = False
        Me.Close()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        m_icount += 1
        ' The count passes 20 on the 21st tick.
        If m_icount > 20 Then
            Timer1.Enabled = False
            ucZalreRio.this.Retry = True
            Me.Close()
        End If
        ' On tick 5 this shows 16, because the ToString result is turned back into a number for
        ' the subtraction.
        Me.lblfixed.Text = " Reconnect to NorvivexCentralizer on this server After " & (21 - m_icount.ToString) & " seconds... "
    End Sub

    Private Sub frmReconnect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_icount = 0

        Me.lblMsg.Text = "Connecting to " & m_Server & " failed in " & m_Itry.ToString & " times.!"
        Timer1.Enabled = True
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub Init(ByVal sserver As String, ByVal it As Integer)
        m_Server = sserver
        m_Itry = it
    End Sub
End Class
