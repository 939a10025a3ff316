' Norvivex4GeneralTree.frmTree: a text kept as a tree of sections (tblIMS_<name>: iId, iParentId, chDes), such as the
' company's bylaw. The key names the table and the mode: "frmByLaw1" shows tblIMS_ByLaw, "frmByLaw2" edits it (with full access or
' that form's right).
Imports System.Data.SqlClient

Namespace Norvivex4GeneralTree
    Public Class frmTree
        Inherits Form

        Private sConnect As String
        Private iUserId As Integer
        Private sTable As String
        Private bug As New BravoVioClass.clsBug
        ''' <summary>
        ''' Maps each section's iId to its full text, since a node shows only the first line.
        ''' </summary>
        Private m_Text As New Dictionary(Of Integer, String)
        Friend WithEvents tvTree As TreeView
        Friend WithEvents txtDes As TextBox
        Friend WithEvents btnNew As Button
        Friend WithEvents btnSave As Button
        Friend WithEvents btnDelete As Button

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String, ByVal sKey As String)
            Me.sConnect = sConnect
            Me.iUserId = iUserId
            ' Drops the key's first three characters and any trailing digits: "frmByLaw2" gives
            ' "ByLaw", so the table is "tblIMS_ByLaw".
            sTable = "tblIMS_" & sKey.Substring(3).TrimEnd("0123456789".ToCharArray())
            ' Editing needs a key ending in "2" plus full access or that key's right, so
            ' "frmByLaw1" is always read-only.
            Dim bEdit As Boolean = sKey.EndsWith("2") AndAlso NorvivexModules.frmTableEditor.FullAccess(sUserAccess, sKey)
            tvTree = New TreeView With {.Name = "tvTree", .Dock = DockStyle.Left, .Width = 260, .HideSelection = False}
            txtDes = New TextBox With {.Name = "txtDes", .Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Vertical, .ReadOnly = Not bEdit}
            btnNew = New Button With {.Name = "btnNew", .Text = "جدید", .Dock = DockStyle.Right}
            btnSave = New Button With {.Name = "btnSave", .Text = "ثبت", .Dock = DockStyle.Right}
            btnDelete = New Button With {.Name = "btnDelete", .Text = "حذف", .Dock = DockStyle.Right}
            ' Without edit rights the buttons' panel is hidden and the text box is read-only.
            Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 30, .Visible = bEdit}
            pnl.Controls.AddRange({btnDelete, btnSave, btnNew})
            ' txtDes is added first, so it docks last and fills what the tree and the button panel
            ' leave.
            Controls.Add(txtDes)
            Controls.Add(tvTree)
            Controls.Add(pnl)
            RightToLeft = RightToLeft.Yes
            RightToLeftLayout = True
            ClientSize = New Size(700, 450)
            If sTable = "tblIMS_ByLaw" Then Text = If(bEdit, "تنظیم آیین نامه", "مشاهده آیین نامه") Else Text = sKey
            LoadTree()
        End Sub

        ''' <summary>
        ''' Reads the sections into the tree: a section's first line is its node, its whole text shows beside it.
        ''' </summary>
        Public Sub LoadTree(Optional ByVal iSelect As Integer = 0)
            tvTree.Nodes.Clear()
            m_Text.Clear()
            Dim nodes As New Dictionary(Of Integer, TreeNode)
            ' Nodes are linked only after all rows are read, because a parent row may come later
            ' than its child; pairs keep iId order, so siblings appear in id order.
            Dim parents As New List(Of KeyValuePair(Of TreeNode, Integer))
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim dr As SqlDataReader = New SqlCommand("SELECT iId, iParentId, chDes FROM " & sTable & " ORDER BY iId", cn).ExecuteReader()
                While dr.Read()
                    Dim iId As Integer = dr.GetInt32(0)
                    Dim s As String = If(dr.IsDBNull(2), "", dr.GetString(2))
                    m_Text(iId) = s
                    ' A NULL chDes becomes "", and the node text is the part before the first line
                    ' feed, trimmed, so "A\r\nB" shows as "A".
                    Dim n As New TreeNode(s.Split(ControlChars.Lf)(0).Trim()) With {.Tag = iId}
                    nodes(iId) = n
                    ' A NULL parent is stored as 0, which puts the section at the top level.
                    parents.Add(New KeyValuePair(Of TreeNode, Integer)(n, If(dr.IsDBNull(1), 0, dr.GetInt32(1))))
                End While
            End Using
            For Each p As KeyValuePair(Of TreeNode, Integer) In parents
                ' A section whose parent id is not among the rows, such as 0, becomes a root node.
                If nodes.ContainsKey(p.Value) Then nodes(p.Value).Nodes.Add(p.Key) Else tvTree.Nodes.Add(p.Key)
            Next
            tvTree.ExpandAll()
            ' Selecting a node fires AfterSelect, which puts its full text in txtDes; if no node
            ' has that id, nothing is selected.
            If nodes.ContainsKey(iSelect) Then tvTree.SelectedNode = nodes(iSelect)
        End Sub

        Private Sub tvTree_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvTree.AfterSelect
            txtDes.Text = m_Text(CInt(e.Node.Tag))
        End Sub

        ''' <summary>
        ''' A new section under the selected one (or at the top), holding the text in the box.
        ''' </summary>
        Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
            Try
                Dim iId As Integer
                Using cn As New SqlConnection(sConnect)
                    cn.Open()
                    ' The next id is MAX(iId) + 1, or 1 when the table is empty; reading it and
                    ' inserting are separate statements.
                    iId = CInt(New SqlCommand("SELECT ISNULL(MAX(iId), 0) + 1 FROM " & sTable, cn).ExecuteScalar())
                    Dim cmd As New SqlCommand("INSERT INTO " & sTable & " (iId, iParentId, chDes) VALUES (@iId, @iParentId, @chDes)", cn)
                    cmd.Parameters.AddWithValue("@iId", iId)
                    ' The new section goes under the selected node, or at the top level (parent 0)
                    ' when nothing is selected.
                    cmd.Parameters.AddWithValue("@iParentId", If(tvTree.SelectedNode Is Nothing, 0, CInt(tvTree.SelectedNode.Tag)))
                    cmd.Parameters.AddWithValue("@chDes", txtDes.Text)
                    cmd.ExecuteNonQuery()
                End Using
                ' Reloading selects the new section, which also shows its text.
                LoadTree(iId)
            Catch ex As Exception
                bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnNew_Click", "", "", 7, 0, ex.Message, True, 0)
            End Try
        End Sub

        Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
            Try
                If tvTree.SelectedNode Is Nothing Then Exit Sub
                Dim iId As Integer = CInt(tvTree.SelectedNode.Tag)
                Using cn As New SqlConnection(sConnect)
                    cn.Open()
                    Dim cmd As New SqlCommand("UPDATE " & sTable & " SET chDes = @chDes WHERE iId = @iId", cn)
                    cmd.Parameters.AddWithValue("@chDes", txtDes.Text)
                    cmd.Parameters.AddWithValue("@iId", iId)
                    cmd.ExecuteNonQuery()
                End Using
                ' Reloading rebuilds the node text from the saved first line and selects the same
                ' section again.
                LoadTree(iId)
            Catch ex As Exception
                bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnSave_Click", "", "", 7, 0, ex.Message, True, 0)
            End Try
        End Sub

        ''' <summary>
        ''' Deletes the selected section with everything under it.
        ''' </summary>
        Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
            Try
                If tvTree.SelectedNode Is Nothing Then Exit Sub
                ' Walks the subtree depth-first with a stack, pushing each node's children before
                ' deleting its row; the ids come from the node tags of the tree as last loaded.
                Dim stack As New Stack(Of TreeNode)({tvTree.SelectedNode})
                Using cn As New SqlConnection(sConnect)
                    cn.Open()
                    While stack.Count > 0
                        Dim n As TreeNode = stack.Pop()
                        For Each c As TreeNode In n.Nodes
                            stack.Push(c)
                        Next
                        Dim cmd As New SqlCommand("DELETE FROM " & sTable & " WHERE iId = @iId", cn)
                        cmd.Parameters.AddWithValue("@iId", CInt(n.Tag))
                        cmd.ExecuteNonQuery()
                    End While
                End Using
                ' After deletion no node is selected (LoadTree with 0), so the box is cleared by
                ' hand.
                txtDes.Text = ""
                LoadTree()
            Catch ex As Exception
                bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnDelete_Click", "", "", 7, 0, ex.Message, True, 0)
            End Try
        End Sub
    End Class
End Namespace
