' Shows a help form whose visible links and size depend on the user's access rights, read through
' clsSQLConnection on load. Load then starts two background workers at once. bwNetWork enumerates
' servers on the network, and bwInit reads the record servers from the database and adds one label
' per server. Each completion handler calls ShowNetworkState, which does nothing until both
' results exist, so whichever worker finishes second does the colouring. Link clicks open help
' files or a web page through OpenWithDesktop.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Public Class frmHelp

    Private m_arcmb As Collection(Of ComboBox)
    ''' <summary>
    ''' Only the height of this size is applied on load; the width comes from the designer layout.
    ''' </summary>
    Public m_AccessedSize As New System.Drawing.Size(550, 598)
    Public m_UnAccessedSize As New System.Drawing.Size(550, 399)
    ''' <summary>
    ''' Used only for the access checks in Load; bwInit_DoWork makes its own local instance with the
    ''' same name.
    ''' </summary>
    Public m_sql As New clsSQLConnection
    Public m_sServer As String = ""

    Private Const NorvivexHW As String = "NorvivexHW"
    Private Const NorvivexArchive As String = "NorvivexArchive"
    Private Const NorvivexCentralizer As String = "NorvivexCentralizer"
    Private Const NorvivexPhysicallLayer As String = "NorvivexPhysicallLayer"
    Private Const NorvivexCallCenterDecoder As String = "NorvivexCallCenterDecoder"
    Private Const NorvivexOfflineProcess As String = "NorvivexOfflineProcess"
    Private Const NorvivexLoginServer As String = "NorvivexLoginServer"

    Private Sub frmHelp_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        pnlG.SendToBack()
        Me.Text = "راهنما"
        lblRS232Cable.Text = "نحوه ساخت کابل گزارش دهي مرکز تلفن"
    End Sub

    Private Sub frmHelp_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Both Enter and Escape dismiss the help, as the close button does.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Both flags default to True, so a failing access query leaves everything shown. If the
        ' second query throws, AccessToRR keeps the value already fetched.
        Dim AccessToRR As Boolean = True, AccessToServiceMonitoring As Boolean = True
        Try

            AccessToRR = m_sql.bGetAccessToRR

            AccessToServiceMonitoring = m_sql.bGetAccessToServiceMonitoring
            If AccessToServiceMonitoring = False Then
                Me.Size = m_UnAccessedSize
                lblg.Visible = False
                lblGPortHelp.Visible = False
            Else
                ' The width stays the layout's, so the colour legend is whole.
                Me.Height = m_AccessedSize.Height
            End If

        Catch ex As Exception
        End Try

        Try

            m_arcmb = New Collection(Of ComboBox)()

        Catch ex As Exception

        End Try

        Try
            ' The two workers run concurrently and may finish in either order; ShowNetworkState
            ' copes with both orders.
            bwNetWork.RunWorkerAsync()

        Catch ex As Exception
        End Try


        Try
            bwInit.RunWorkerAsync()
        Catch ex As Exception

        End Try

        Try
            If AccessToRR = False Then
                lblRS232Cable.Visible = False
                lblMotorolaUsermanual.Visible = False
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub lblRS232Cable_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMotorolaUsermanual.LinkClicked, lblRS232Cable.LinkClicked
        Dim sFile As String
        Try
            ' The file name comes from the clicked link's Tag, so every link using this handler
            ' needs a Tag naming a file under utility/help.
            sFile = IO.Path.Combine(Application.StartupPath, "utility", "help", sender.Tag)
            OpenWithDesktop(sFile)
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub


    ''' <summary>Mono's shell execute does not pass a document or a link on to the desktop's opener; xdg-open is.</summary>
    Private Shared Sub OpenWithDesktop(ByVal sTarget As String)
        ' On Unix the target is wrapped in quotes so a path with spaces reaches xdg-open as one
        ' argument.
        If Environment.OSVersion.Platform = PlatformID.Unix Then System.Diagnostics.Process.Start("xdg-open", """" & sTarget & """") Else System.Diagnostics.Process.Start(sTarget)
    End Sub

    Private Sub lblNorvivexHome_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblNorvivexHome.LinkClicked
        Try
            OpenWithDesktop("Http://www.vendor.example")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bwInit_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwInit.DoWork
        Dim cnSimple As SqlClient.SqlConnection = Nothing
        Try
            ' Shadows the m_sql field within this worker.
            Dim m_sql As New clsSQLConnection

            cnSimple = m_sql.SimpleConnectToDB(cnSimple, "NorvivexCo")
            Dim dtDeActiveAdapter As New SqlClient.SqlDataAdapter
            Dim dtDeactive As New DataTable
            ' Any row whose ISACTIVE is not 2 is listed. Its ServerName and ServerIP columns are
            ' read by bwInit_RunWorkerCompleted.
            dtDeActiveAdapter.SelectCommand = New SqlClient.SqlCommand("SELECT * FROM OFFLINERECORDSERVERs WHERE ISACTIVE <> 2", cnSimple)
            dtDeActiveAdapter.Fill(dtDeactive)
            e.Result = dtDeactive
        Catch ex As Exception
            ' A Nothing result makes the completed handler add no labels, so no server is ever
            ' coloured.
            e.Result = Nothing
        Finally
            ' Runs on success and failure alike. The filled DataTable is disconnected, so it stays
            ' usable after the connection is disposed.
            If cnSimple IsNot Nothing Then
                cnSimple.Dispose()
            End If
        End Try
    End Sub


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal sServer As String, ByVal sConnectionString As String, ByVal iUserId As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Try

            m_sServer = sServer
            ' Assigned through the class rather than an instance, so these values reach every
            ' clsSQLConnection, including the one bwInit creates.
            clsSQLConnection.iUserId = iUserId
            clsSQLConnection.sConnectionString = sConnectionString

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Filled by bwInit_RunWorkerCompleted; stays empty until then, so an earlier ShowNetworkState
    ''' call colours nothing.
    ''' </summary>
    Private m_lstServerLabels As New List(Of Label)
    Private m_arNetServers As ArrayList

    Private Sub bwNetWork_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwNetWork.DoWork
        ' Runs on the worker thread; the ArrayList of HostServer items is picked up in the
        ' completed handler.
        e.Result = New NorvivexNetUtils.clsNorvivexNetUtils().EnumNetServer()
    End Sub

    Private Sub bwNetWork_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwNetWork.RunWorkerCompleted
        ' TryCast leaves the field Nothing for any non-ArrayList result, and ShowNetworkState then
        ' exits early.
        m_arNetServers = TryCast(e.Result, ArrayList)
        ShowNetworkState()
    End Sub

    ''' <summary>
    ''' The record servers that bwInit read, one line each (name and address) below the legend.
    ''' </summary>
    Private Sub bwInit_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwInit.RunWorkerCompleted
        Dim dt As DataTable = TryCast(e.Result, DataTable)
        If dt Is Nothing Then Exit Sub
        For i As Integer = 0 To dt.Rows.Count - 1
            ' Rows stack 20 pixels apart from y = 310, so row 0 sits at 310 and row 2 at 350. Tag
            ' keeps the bare name for matching against network hosts.
            Dim lbl As New Label With {.AutoSize = True, .Location = New Point(13, 310 + 20 * i), .Name = "lblServer" & i.ToString,
                                       .Text = dt.Rows(i)("ServerName").ToString & "  " & dt.Rows(i)("ServerIP").ToString, .Tag = dt.Rows(i)("ServerName").ToString}
            pnlFarsi.Controls.Add(lbl)
            m_lstServerLabels.Add(lbl)
        Next
        ShowNetworkState()
    End Sub

    ''' <summary>
    ''' A record server found on the network (bwNetWork) is shown green, one not found red.
    ''' </summary>
    Private Sub ShowNetworkState()
        If m_arNetServers Is Nothing Then Exit Sub
        For Each lbl As Label In m_lstServerLabels
            ' Each label is reset to red, then turns green if any host name matches
            ' case-insensitively. For example, a host "srv1" turns a label tagged "SRV1" green.
            lbl.ForeColor = Color.Red
            For Each host As NorvivexNetUtils.HostServer In m_arNetServers
                If UCase(host.Name) = UCase(lbl.Tag) Then lbl.ForeColor = Color.Green
            Next
        Next
    End Sub

    ''' <summary>
    ''' The fax samples are underlined (spaces too), and Mono draws no underline at this font size: they draw it just
    ''' under the text's baseline, where the font's own underline goes.
    ''' </summary>
    Private Sub lblFax_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label28.Paint, Label30.Paint
        Dim lbl As Label = CType(sender, Label)
        ' The baseline offset is the font height scaled by ascent over line spacing. With height
        ' 16, ascent 1500 and line spacing 2000, this gives 12, and the +1 puts the line at y =
        ' 13.
        Dim iUnder As Integer = CInt(lbl.Font.GetHeight(e.Graphics) * lbl.Font.FontFamily.GetCellAscent(lbl.Font.Style) / lbl.Font.FontFamily.GetLineSpacing(lbl.Font.Style)) + 1
        Using pen As New Pen(lbl.ForeColor)
            ' The line spans the label's full client width, so trailing spaces are underlined too.
            e.Graphics.DrawLine(pen, 0, iUnder, lbl.ClientSize.Width, iUnder)
        End Using
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
