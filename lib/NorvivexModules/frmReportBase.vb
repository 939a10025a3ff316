' NorvivexModules.frmReportBase: the base form of the read-only reports: one query's rows in a grid.
Imports System.Data.SqlClient

Namespace NorvivexModules
    ''' <summary>
    ''' Subclasses pass a caption and a query, add their own controls to pnlButtons beside
    ''' btnRefresh, and read the loaded rows from dt.
    ''' </summary>
    Public Class frmReportBase
        Inherits Form

        Protected sConnect As String
        Protected iUserId As Integer
        Protected sSql As String
        ''' <summary>
        ''' Each key is passed unchanged as the parameter name, so it must carry its "@" to match
        ''' the query.
        ''' </summary>
        Protected m_Params As New Dictionary(Of String, Object)
        Protected dt As DataTable
        Protected bug As New BravoVioClass.clsBug
        Friend WithEvents dgReport As DataGridView
        Friend WithEvents pnlButtons As Panel
        Friend WithEvents btnRefresh As Button

        ''' <summary>
        ''' sSql is the report's query; its values come as parameters (m_Params), which the subclass fills before it
        ''' calls LoadReport.
        ''' </summary>
        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sCaption As String, ByVal sSql As String)
            Me.sConnect = sConnect
            Me.iUserId = iUserId
            Me.sSql = sSql
            dgReport = New DataGridView With {.Name = "dgReport", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                              .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
            btnRefresh = New Button With {.Name = "btnRefresh", .Text = "بازخوانی", .Dock = DockStyle.Right}
            pnlButtons = New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
            pnlButtons.Controls.Add(btnRefresh)
            ' dgReport is added first, so it docks last and fills the space above pnlButtons.
            Controls.Add(dgReport)
            Controls.Add(pnlButtons)
            RightToLeft = RightToLeft.Yes
            ClientSize = New Size(760, 420)
            Text = sCaption
        End Sub

        ''' <summary>
        ''' Runs the query and shows its rows.
        ''' </summary>
        Public Sub LoadReport()
            ' Each call builds a new DataTable and rebinds the grid, so dt always holds the latest
            ' rows. Errors propagate to the caller; only the refresh button catches them.
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim cmd As New SqlCommand(sSql, cn)
                For Each kv As KeyValuePair(Of String, Object) In m_Params
                    cmd.Parameters.AddWithValue(kv.Key, kv.Value)
                Next
                dt = New DataTable
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
            dgReport.DataSource = dt
        End Sub

        Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
            Try
                LoadReport()
            Catch ex As Exception
                ' The log entry carries the report's query next to the error message.
                bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnRefresh_Click", "", sSql, 7, 0, ex.Message, True, 0)
            End Try
        End Sub
    End Class
End Namespace
