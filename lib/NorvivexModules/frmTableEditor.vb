' NorvivexModules.frmTableEditor: the base form of the modules that edit one table in a grid (rows added at the
' grid's end, changed in place, deleted with the Delete key; Save writes them). A window may be kept to the rows
' whose fixed columns (m_Fixed) hold given values; new rows get those values, and the defaults (m_Default) where
' left blank.
Imports System.Data.SqlClient

Namespace NorvivexModules
    Public Class frmTableEditor
        Inherits Form

        Protected sConnect As String
        Protected iUserId As Integer
        Protected sTable As String
        Protected sKey As String
        Protected bIdentity As Boolean
        Protected sColumns As String
        Protected m_Fixed As New Dictionary(Of String, Object)
        Protected m_Default As New Dictionary(Of String, Object)
        Protected dt As DataTable
        Protected bug As New BravoVioClass.clsBug
        Friend WithEvents dgTable As DataGridView
        Friend WithEvents btnSave As Button
        Friend WithEvents btnRefresh As Button

        ''' <summary>
        ''' sColumns lists the columns shown, "name:header,name:header"; sKey is the key column (an IDENTITY one when
        ''' bIdentity, else the next number is given to new rows that leave it blank). The subclass fills m_Fixed and
        ''' m_Default and then calls LoadTable. A user whose rights (sUserAccess) give neither full access nor the form
        ''' sFormKey (the class's name when not given) sees the rows and adds, edits and deletes none.
        ''' </summary>
        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sCaption As String, ByVal sTable As String, ByVal sKey As String, ByVal bIdentity As Boolean, ByVal sColumns As String,
                       Optional ByVal sUserAccess As String = Nothing, Optional ByVal sFormKey As String = Nothing)
            Me.sConnect = sConnect
            Me.iUserId = iUserId
            Me.sTable = sTable
            Me.sKey = sKey
            Me.bIdentity = bIdentity
            Me.sColumns = sColumns
            InitializeComponent()
            Text = sCaption
            If Not FullAccess(sUserAccess, If(sFormKey, Me.GetType().Name)) Then
                dgTable.ReadOnly = True : dgTable.AllowUserToAddRows = False : dgTable.AllowUserToDeleteRows = False : btnSave.Enabled = False
            End If
        End Sub

        ''' <summary>
        ''' True when the user's rights give full access ("~bFullAccess|3") or the form sFormKey ("~sFormKey|"), as the office
        ''' forms read them; a window given no rights (Nothing) is not limited.
        ''' </summary>
        Public Shared Function FullAccess(ByVal sUserAccess As String, ByVal sFormKey As String) As Boolean
            Return sUserAccess Is Nothing OrElse InStr(sUserAccess, "~bFullAccess|3") <> 0 OrElse InStr(sUserAccess, "~" & sFormKey & "|") <> 0
        End Function

        Private Sub InitializeComponent()
            dgTable = New DevComponents.DotNetBar.Controls.DataGridViewX With {.Name = "dgTable", .Dock = DockStyle.Fill, .AllowUserToAddRows = True, .AllowUserToDeleteRows = True,
                                             .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
            btnSave = New Button With {.Name = "btnSave", .Text = "ثبت", .Dock = DockStyle.Right}
            btnRefresh = New Button With {.Name = "btnRefresh", .Text = "بازخوانی", .Dock = DockStyle.Right}
            Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
            pnl.Controls.Add(btnRefresh)
            pnl.Controls.Add(btnSave)
            Controls.Add(dgTable)
            Controls.Add(pnl)
            RightToLeft = RightToLeft.Yes
            ClientSize = New Size(640, 400)
        End Sub

        ''' <summary>
        ''' The server's date in the Persian calendar ("yyyy/mm/dd"), which new rows are dated by.
        ''' </summary>
        Protected Function PersianToday() As String
            Dim sql As New BravoVioClass.clsSQL
            Return sql.SQLDateP(iUserId, sConnect)
        End Function

        Private Function Names() As String()
            Return sColumns.Split(","c).Select(Function(c) c.Split(":"c)(0).Trim()).ToArray()
        End Function

        Private Function FixedWhere(ByVal cmd As SqlCommand) As String
            Dim s As String = ""
            For Each kv As KeyValuePair(Of String, Object) In m_Fixed
                s &= " AND " & kv.Key & " = @f_" & kv.Key
                cmd.Parameters.AddWithValue("@f_" & kv.Key, kv.Value)
            Next
            Return s
        End Function

        ''' <summary>
        ''' Reads the window's rows into the grid.
        ''' </summary>
        Protected Sub LoadTable()
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim cmd As New SqlCommand("", cn)
                cmd.CommandText = "SELECT " & String.Join(", ", Names()) & " FROM " & sTable & " WHERE 1 = 1" & FixedWhere(cmd) & " ORDER BY " & sKey
                dt = New DataTable
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
            dgTable.DataSource = New BindingSource(dt, Nothing)
        End Sub

        ''' <summary>
        ''' The columns' captions and the identity column's ReadOnly, set whenever the grid builds its columns (Mono builds
        ''' them again when the window is shown).
        ''' </summary>
        Private Sub dgTable_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles dgTable.DataBindingComplete
            For Each c As String In sColumns.Split(","c)
                Dim p() As String = c.Split(":"c)
                If p.Length > 1 AndAlso dgTable.Columns.Contains(p(0).Trim()) Then dgTable.Columns(p(0).Trim()).HeaderText = p(1)
            Next
            If bIdentity AndAlso dgTable.Columns.Contains(sKey) Then dgTable.Columns(sKey).ReadOnly = True
        End Sub

        ''' <summary>
        ''' Writes the grid's added, changed and deleted rows to the table, then reads it again.
        ''' </summary>
        Protected Sub SaveTable()
            dgTable.EndEdit()
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                For Each r As DataRow In dt.Rows
                    Dim cmd As New SqlCommand("", cn)
                    Select Case r.RowState
                        Case DataRowState.Added
                            Dim cols As New List(Of String)
                            For Each c As String In Names()
                                If c = sKey AndAlso bIdentity Then Continue For
                                If m_Fixed.ContainsKey(c) Then Continue For
                                Dim v As Object = r(c)
                                If c = sKey AndAlso IsDBNull(v) Then v = New SqlCommand("SELECT ISNULL(MAX(" & sKey & "), 0) + 1 FROM " & sTable, cn).ExecuteScalar()
                                If IsDBNull(v) AndAlso m_Default.ContainsKey(c) Then v = m_Default(c)
                                cols.Add(c)
                                cmd.Parameters.AddWithValue("@" & c, v)
                            Next
                            For Each kv As KeyValuePair(Of String, Object) In m_Fixed
                                cols.Add(kv.Key)
                                cmd.Parameters.AddWithValue("@" & kv.Key, kv.Value)
                            Next
                            For Each kv As KeyValuePair(Of String, Object) In m_Default
                                If cols.Contains(kv.Key) Then Continue For
                                cols.Add(kv.Key)
                                cmd.Parameters.AddWithValue("@" & kv.Key, kv.Value)
                            Next
                            cmd.CommandText = "INSERT INTO " & sTable & " (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", cols.Select(Function(c) "@" & c)) & ")"
                        Case DataRowState.Modified
                            Dim sets As New List(Of String)
                            For Each c As String In Names()
                                If c = sKey AndAlso bIdentity Then Continue For
                                sets.Add(c & " = @" & c)
                                cmd.Parameters.AddWithValue("@" & c, r(c))
                            Next
                            cmd.Parameters.AddWithValue("@k_" & sKey, r(sKey, DataRowVersion.Original))
                            cmd.CommandText = "UPDATE " & sTable & " SET " & String.Join(", ", sets) & " WHERE " & sKey & " = @k_" & sKey & FixedWhere(cmd)
                        Case DataRowState.Deleted
                            cmd.Parameters.AddWithValue("@k_" & sKey, r(sKey, DataRowVersion.Original))
                            cmd.CommandText = "DELETE FROM " & sTable & " WHERE " & sKey & " = @k_" & sKey & FixedWhere(cmd)
                        Case Else
                            Continue For
                    End Select
                    cmd.ExecuteNonQuery()
                Next
            End Using
            LoadTable()
        End Sub

        Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
            Try
                SaveTable()
            Catch ex As Exception
                bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnSave_Click", "sTable:" & sTable, "", 7, 0, ex.Message, True, 0)
                Dim msg As New BravoVioClass.clsConvertButton
                msg.ShowMessage(0, ex.Message, "خطا", "تاًييد", "", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
            End Try
        End Sub

        Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
            Try
                LoadTable()
            Catch ex As Exception
                bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnRefresh_Click", "sTable:" & sTable, "", 7, 0, ex.Message, True, 0)
            End Try
        End Sub

        ''' <summary>
        ''' A value the column cannot take is refused in place, without the grid's own dialog.
        ''' </summary>
        Private Sub dgTable_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgTable.DataError
            e.ThrowException = False
        End Sub
    End Class
End Namespace
