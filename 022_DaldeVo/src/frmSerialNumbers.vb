' frmSerialNumbers (missing from the first commit): one product's serial numbers, opened by frmProductMng's menu
' "نمایش سریال ها", over clsDatabaseManager's serial methods: the packs that hold the product and the serials in
' each, the serials sold or moved out that no buy brought in (Get_tblstore_ListeKhata), and one serial's history.
Public Class frmSerialNumbers
    Inherits System.Windows.Forms.Form

    Public m_lStuffID As Long
    Public m_strStuffname As String
    Friend WithEvents lstPacks As ListBox
    Friend WithEvents dgInPack As DataGridView
    Friend WithEvents dgKhata As DataGridView
    Friend WithEvents txtSN As TextBox
    Friend WithEvents btnSearch As Button
    Friend WithEvents dgHistory As DataGridView

    Public Sub New()
        lstPacks = New ListBox With {.Name = "lstPacks", .Dock = DockStyle.Left, .Width = 150}
        dgInPack = Grid("dgInPack")
        dgKhata = Grid("dgKhata")
        dgHistory = Grid("dgHistory")
        txtSN = New TextBox With {.Name = "txtSN", .Dock = DockStyle.Fill}
        btnSearch = New Button With {.Name = "btnSearch", .Text = "جستجو", .Dock = DockStyle.Right}
        Dim pnlSN As New Panel With {.Dock = DockStyle.Top, .Height = 26}
        pnlSN.Controls.Add(txtSN)
        pnlSN.Controls.Add(btnSearch)
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        tabs.TabPages.Add("بسته ها")
        tabs.TabPages.Add("سریال های بدون خرید")
        tabs.TabPages.Add("سابقه سریال")
        tabs.TabPages(0).Controls.Add(dgInPack)
        tabs.TabPages(0).Controls.Add(lstPacks)
        tabs.TabPages(1).Controls.Add(dgKhata)
        tabs.TabPages(2).Controls.Add(dgHistory)
        tabs.TabPages(2).Controls.Add(pnlSN)
        Controls.Add(tabs)
        RightToLeft = RightToLeft.Yes
        ClientSize = New Size(640, 400)
    End Sub

    Private Shared Function Grid(ByVal sName As String) As DataGridView
        Return New DataGridView With {.Name = sName, .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                      .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
    End Function

    Private Sub frmSerialNumbers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = m_strStuffname & "   سریال ها"
        Try
            Dim ds As New DataSet
            g_DatabaseMng.Get_tblPackSNs(ds, m_lStuffID)
            For Each r As DataRow In ds.Tables(0).Rows
                lstPacks.Items.Add(r(0).ToString)
            Next
            ds = New DataSet
            g_DatabaseMng.Get_tblstore_ListeKhata(ds, m_lStuffID)
            dgKhata.DataSource = ds.Tables(0)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The serials of the product in the picked pack.
    ''' </summary>
    Private Sub lstPacks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPacks.SelectedIndexChanged
        If lstPacks.SelectedIndex = -1 Then Exit Sub
        Dim ds As New DataSet
        If g_DatabaseMng.Get_tblInPackSNs(ds, m_lStuffID, Val(lstPacks.SelectedItem)) Then dgInPack.DataSource = ds.Tables(0)
    End Sub

    ''' <summary>
    ''' Every movement of the serial typed in (the history the product totals write).
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim ds As New DataSet
        If g_DatabaseMng.Get_tblSNHistory(ds, Trim(txtSN.Text)) Then dgHistory.DataSource = ds.Tables(0)
    End Sub
End Class
