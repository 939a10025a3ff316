' The rest of frmCompanyPerson (missing from the first commit): the constructor 006 calls, the lists of the contact's
' fields, the half search, showing a found contact with its owner and work list, saving and deleting it, the tree of
' the found contacts, and the buttons the keyboard shortcuts name.
Imports System.Data.SqlClient

Partial Public Class frmCompanyPerson

    ''' <summary>
    ''' The connection string, user id and helper objects are set before InitializeComponent, so
    ''' they are already in place while the designer's controls are built.
    ''' </summary>
    Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserPasswordDll As String)
        Me.sConnect = sConnect
        Me.iUserId = iUserId
        Me.sUserPasswordDll = sUserPasswordDll
        Connect = New BravoVioClass.clsConnectDB
        shDialog = New BravoVioClass.clsConvertButton
        msg = New BravoVioClass.clsConvertButton
        a = New BravoVioClass.clsIMS_Module
        bug = New BravoVioClass.clsBug
        InitializeComponent()
    End Sub

#Region "Lists"
    Private Sub Fill_User(ByVal iSelect As Integer)
        a.Fill_User(iUserId, sConnect, iSelect, cmbUser, cmbUserCd)
    End Sub

    ''' <summary>
    ''' Fills a list of names and its list of codes, kept in step by index, from sSql's M1 (code) and M2 (name); the
    ''' first entry is blank (no choice). The code picked before stays picked.
    ''' </summary>
    Private Sub Fill_Cd(ByVal sSql As String, ByVal cmbName As ComboBox, ByVal cmbCd As ComboBox)
        ' The code picked before the refill is kept as an object and looked up again after the
        ' lists are rebuilt; if it is gone, IndexOf gives -1 and the name list ends with nothing
        ' picked.
        Dim sPrev As Object = cmbCd.SelectedItem
        cmbName.Items.Clear()
        cmbCd.Items.Clear()
        ' Index 0 of both lists is the blank entry with code "0"; the searches skip it with
        ' SelectedIndex > 0, and Save_Mode's Val turns it into 0.
        cmbName.Items.Add("")
        cmbCd.Items.Add("0")
        Dim s() As String = Split(New BravoVioClass.clsGenaral().GeneralQuery_asM(iUserId, sConnect, sSql, 2), "~")
        ' Each row arrives as "code|name" and rows are joined by "~", so the piece after the last
        ' "~" is skipped; for example "3|A~5|B~" splits into three pieces, and the loop takes only
        ' the first two.
        For i As Integer = 0 To UBound(s) - 1
            cmbCd.Items.Add(Split(s(i), "|")(0))
            cmbName.Items.Add(Split(s(i), "|")(1))
        Next
        ' Setting the name list's index fires cmbName_SelectedIndexChanged, which moves the code
        ' list to the same index, so the two lists stay in step.
        If sPrev IsNot Nothing Then cmbName.SelectedIndex = cmbCd.Items.IndexOf(sPrev)
    End Sub

    Private Sub Fill_Company()
        Fill_Cd("SELECT iId AS M1, chName AS M2 FROM tblIMS_CompanyPerson WHERE bC = 1 AND bDelete = 0 ORDER BY chName", cmbC, cmbCCd)
    End Sub

    Private Sub Fill_CJobGroup()
        Fill_Cd("SELECT iCd AS M1, chDes AS M2 FROM tblIMS_CJobGroup ORDER BY chDes", cmbCJobGroup, cmbCJobGroupCd)
    End Sub

    Private Sub Fill_PJobTitle()
        Fill_Cd("SELECT iCd AS M1, chDes AS M2 FROM tblIMS_PJobTitle ORDER BY chDes", cmbPJobTitle, cmbPJobTitleCd)
    End Sub

    Private Sub Fill_City()
        Fill_Cd("SELECT iCd AS M1, chDes AS M2 FROM tblIMS_City ORDER BY chDes", cmbCity, cmbCityCd)
    End Sub

    Private Sub Fill_CustLevel()
        Fill_Cd("SELECT iCd AS M1, chDes AS M2 FROM tblIMS_CustLevel ORDER BY chDes", cmbCustLevel, cmbCustLevelCd)
    End Sub

    ''' <summary>
    ''' A name picked in a list picks its code in the hidden list beside it.
    ''' </summary>
    Private Sub cmbName_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbCity.SelectedIndexChanged, cmbPJobTitle.SelectedIndexChanged,
            cmbCJobGroup.SelectedIndexChanged, cmbCustLevel.SelectedIndexChanged, cmbC.SelectedIndexChanged, cmbUser.SelectedIndexChanged
        ' The two arrays are parallel: a name list's position in the second array picks the code
        ' list at the same position in the first, so a list added to Handles needs its pair at the
        ' same place in both.
        Dim cmbCd As ComboBox = {cmbCityCd, cmbPJobTitleCd, cmbCJobGroupCd, cmbCustLevelCd, cmbCCd, cmbUserCd}(
            Array.IndexOf(New ComboBox() {cmbCity, cmbPJobTitle, cmbCJobGroup, cmbCustLevel, cmbC, cmbUser}, sender))
        cmbCd.SelectedIndex = CType(sender, ComboBox).SelectedIndex
    End Sub
#End Region

#Region "Half search"
    ''' <summary>
    ''' The text matched in part, as a LIKE pattern: at the start of the column (rbFirst), at its end (rbLast) or
    ''' anywhere (rbEveryWhere).
    ''' </summary>
    Private Function sHalf(ByVal s As String) As String
        ' A quote in the text is doubled so that it stays inside the SQL literal; for example O'Ne
        ' becomes O''Ne.
        s = Replace(Trim(s), "'", "''")
        ' With "ab" the pattern is 'ab%' when rbFirst is checked, '%ab' when rbLast is checked,
        ' and '%ab%' otherwise.
        Return "'" & IIf(rbFirst.Checked, "", "%") & s & IIf(rbLast.Checked, "", "%") & "'"
    End Function

    ''' <summary>
    ''' Builds one LIKE test for each of the ten phone columns; the result starts with " or ", so a
    ''' caller must put another condition in front of it.
    ''' </summary>
    Private Function sTHalf(ByVal sT As String) As String
        Dim s As String = ""
        For i As Integer = 1 To 10
            s &= " or  P.chTel" & i & " like " & sHalf(sT)
        Next
        Return s
    End Function

    ''' <summary>
    ''' The condition of the search with each filled text matched in part (sHalf); the lists match by code, as in
    ''' SearchComplate.
    ''' </summary>
    Private Function SearchHalf() As String
        Try
            Dim sQuery As String = ""
            ' cols and boxes are parallel, so each text box is matched against the column at the
            ' same index.
            Dim cols() As String = {"P.chName", "P.chFax", "P.iCustNo", "P.chE_Mail", "P.chWeb_Page", "P.chPostalCode", "P.chAddress", "P.chNote"}
            Dim boxes() As TextBox = {txtName, txtFax, txtCustNo, txtE_Mail, txtWeb_Page, txtPostalCode, txtAddress, txtNote}
            For i As Integer = 0 To cols.Length - 1
                If Trim(boxes(i).Text) <> "" Then sQuery &= " and " & cols(i) & " like " & sHalf(boxes(i).Text)
            Next
            If cmbCityCd.SelectedIndex > 0 Then sQuery &= " and P.iCityCd=" & cmbCityCd.SelectedItem
            If cmbCustLevelCd.SelectedIndex > 0 Then sQuery &= " and P.iCustLevelCd=" & cmbCustLevelCd.SelectedItem
            If chkC.Checked Then
                ' The contact type's list index is itself the stored value, which is the same
                ' number Save_Mode writes to iCType.
                If cmbCType.SelectedIndex <> -1 Then sQuery &= " and P.iCType=" & cmbCType.SelectedIndex
                If cmbCJobGroupCd.SelectedIndex > 0 Then sQuery &= " and P.iCJobGroupCd=" & cmbCJobGroupCd.SelectedItem
            End If
            If chkP.Checked Then
                If Trim(txtMobile.Text) <> "" Then sQuery &= " and P.chMobile like " & sHalf(txtMobile.Text)
                If Trim(txtPFName.Text) <> "" Then sQuery &= " and P.chPFName like " & sHalf(txtPFName.Text)
                If cmbPJobTitleCd.SelectedIndex > 0 Then sQuery &= " and P.iPJobTitleCd=" & cmbPJobTitleCd.SelectedItem
            End If
            ' If only chkC is checked, the search keeps companies (bC=1). If only chkP is checked,
            ' or neither is, it keeps persons (bC=0). If both are checked, there is no bC test.
            If Not (chkC.Checked And chkP.Checked) Then sQuery &= IIf(chkC.Checked, " and P.bC=1", " and P.bC=0")
            Dim sTel1 As String = sTel(False)
            If sTel1 <> "" Then sQuery &= " and (" & sTel1 & ")"
            ' The deleted-row test is added only when some condition was built, and the result
            ' starts with " where " so that a caller can append it directly to its SELECT.
            If sQuery <> "" Then Return "  where  P.bDelete=0  " & sQuery
            ' A person search with only a company picked returns just that company's contacts.
            If chkP.Checked And cmbC.SelectedIndex > 0 Then Return "  where P.iCId=" & cmbCCd.SelectedItem
            msg.ShowMessage(0, ".لطفاًً موردی را برای جستجو مشخص نماييد", "خطا", "تاًييد", "", "", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
            txtName.Focus()
            ' "Error" is the value that tells the caller to drop the search, after the user has
            ' been warned or the exception has been logged.
            Return "Error"
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\SearchHalf", "", "", 7, 0, ex.Message, True, 0)
            Return "Error"
        End Try
    End Function
#End Region

#Region "Contact"
    ''' <summary>
    ''' Shows the contact iId: its fields, its owner (tblIMS_Quarantine: lblQ, with the permanent state in chkQ, which
    ''' only the owner may change), who wrote it and when, and its work list.
    ''' </summary>
    Private Sub Show_Contact(ByVal iId As Integer)
        Try
            Dim dt As New DataTable
            Dim da As New SqlDataAdapter("SELECT * FROM tblIMS_CompanyPerson WHERE iId = @iId", sConnect)
            da.SelectCommand.Parameters.AddWithValue("@iId", iId)
            da.Fill(dt)
            If dt.Rows.Count = 0 Then Exit Sub
            Dim r As DataRow = dt.Rows(0)
            ' bChange stays True while the fields are filled and goes back to False only at the
            ' end, so the contact shows as unchanged once it is loaded.
            bChange = True
            Clear_gCP(False)
            ' The lists are refilled before any code is looked up in them, so a code added since
            ' the last fill can still be found.
            Fill_City() : Fill_PJobTitle() : Fill_CJobGroup() : Fill_CustLevel() : Fill_Company()
            lblId.Text = iId
            ' Joining with "" turns a DBNull into an empty string, so a contact with a null bC is
            ' shown as a person.
            rbC.Checked = ("" & r("bC")) = "True"
            rbP.Checked = Not rbC.Checked
            txtName.Text = "" & r("chName")
            txtPFName.Text = "" & r("chPFName")
            txtFax.Text = "" & r("chFax")
            txtMobile.Text = "" & r("chMobile")
            txtE_Mail.Text = "" & r("chE_Mail")
            txtWeb_Page.Text = "" & r("chWeb_Page")
            txtPostalCode.Text = "" & r("chPostalCode")
            txtAddress.Text = "" & r("chAddress")
            txtNote.Text = "" & r("chNote")
            txtCustNo.Text = "" & r("iCustNo")
            For i As Integer = 1 To 10
                g7.Controls("tTel" & i).Text = "" & r("chTel" & i)
            Next
            ' iCType is used directly as the list index, and a null gives -1, which means no type
            ' is picked.
            cmbCType.SelectedIndex = IIf(IsDBNull(r("iCType")), -1, r("iCType"))
            cmbCity.SelectedIndex = cmbCityCd.Items.IndexOf("" & r("iCityCd"))
            cmbPJobTitle.SelectedIndex = cmbPJobTitleCd.Items.IndexOf("" & r("iPJobTitleCd"))
            cmbCJobGroup.SelectedIndex = cmbCJobGroupCd.Items.IndexOf("" & r("iCJobGroupCd"))
            cmbCustLevel.SelectedIndex = cmbCustLevelCd.Items.IndexOf("" & r("iCustLevelCd"))
            cmbC.SelectedIndex = cmbCCd.Items.IndexOf("" & r("iCId"))
            lblCId.Text = "" & r("iCId")
            lblA.Text = "" & r("chAtachFile")
            lblATemp.Text = lblA.Text
            btnListenVoice.Enabled = lblA.Text <> ""
            ' The stored number is shown with slashes, so 12345678 appears as "1234/56/78".
            lblTime.Text = Format(Val("" & r("iDate")), "####/##/##")
            lblPersonnel.Tag = Val("" & r("iUserId"))
            Dim g As New BravoVioClass.clsGenaral
            lblPersonnel.Text = g.GeneralQuery_asM(iUserId, sConnect, "SELECT chName + ' ' + chPFName AS M FROM tblIMS_CompanyPerson WHERE iId = " & Val("" & r("iUserId")))
            ' The three columns come back as "M1|M2|M3", with a "~" after the row. Only a reply
            ' that splits into exactly three pieces fills the owner fields, and the "~" is then
            ' removed from the name.
            Dim sQ() As String = Split(g.GeneralQuery_asM(iUserId, sConnect, "SELECT Q.iPId AS M1, Q.iQ AS M2, C.chName + ' ' + C.chPFName AS M3 FROM tblIMS_Quarantine Q " &
                                                          "LEFT JOIN tblIMS_CompanyPerson C ON C.iId = Q.iPId WHERE Q.iCPId = " & iId, 3), "|")
            If sQ.Length = 3 Then
                lblQ.Tag = Val(sQ(0))
                lblQ.Text = "مالکیت مشتری : " & Replace(sQ(2), "~", "")
                ' chkQ.Tag records the stored state, 2 when iQ is 2 and 1 for anything else.
                chkQ.Tag = IIf(Val(sQ(1)) = 2, 2, 1)
                chkQ.Checked = Val(sQ(1)) = 2
                ' Only the user who owns the contact can change its permanent state.
                chkQ.Enabled = (Val(sQ(0)) = iUserId)
            End If
            btnDelete.Enabled = True
            bChange = False
            ' The work list is loaded last and is filtered by this contact's id.
            Fill_dgWork(" and W.iCPId=" & iId)
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\Show_Contact", "iId:" & iId, "", 7, 0, ex.Message, True, 0)
        End Try
    End Sub

    Private Sub dgNo_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgNo.SelectionChanged
        If dgNo.CurrentRow Is Nothing OrElse Not dgNo.Columns.Contains("شماره") Then Exit Sub
        If Val(lblId.Text) <> Val(dgNo.CurrentRow.Cells("شماره").Value) Then Show_Contact(dgNo.CurrentRow.Cells("شماره").Value)
    End Sub

    ''' <summary>
    ''' Writes the shown contact (a new one when lblId is blank, with the next id, this user and today's date).
    ''' </summary>
    Private Sub Save_Mode()
        Try
            If Trim(txtName.Text) = "" Then
                msg.ShowMessage(0, ".لطفاً نام را وارد نمائید", "خطا", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                txtName.Focus()
                Exit Sub
            End If
            ' The keys are the column names, and both the INSERT and the UPDATE are built from
            ' them, so adding a field here is all it takes to save it.
            Dim v As New Dictionary(Of String, Object) From {
                {"bC", rbC.Checked}, {"chName", Trim(txtName.Text)}, {"chPFName", Trim(txtPFName.Text)}, {"iCId", Val(cmbCCd.SelectedItem)},
                {"iCType", cmbCType.SelectedIndex}, {"iPJobTitleCd", Val(cmbPJobTitleCd.SelectedItem)}, {"iCJobGroupCd", Val(cmbCJobGroupCd.SelectedItem)},
                {"iCityCd", Val(cmbCityCd.SelectedItem)}, {"iCustNo", Val(txtCustNo.Text)}, {"iCustLevelCd", Val(cmbCustLevelCd.SelectedItem)},
                {"chFax", txtFax.Text}, {"chMobile", txtMobile.Text}, {"chE_Mail", txtE_Mail.Text}, {"chWeb_Page", txtWeb_Page.Text},
                {"chPostalCode", txtPostalCode.Text}, {"chAddress", txtAddress.Text}, {"chNote", txtNote.Text}, {"chAtachFile", lblA.Text}}
            For i As Integer = 1 To 10
                v("chTel" & i) = g7.Controls("tTel" & i).Text
            Next
            Using cn As SqlConnection = Connect.ConnectDB(sConnect)
                Dim cmd As New SqlCommand("", cn)
                If lblId.Text = "" Then
                    ' A new id is the highest id so far plus one, read on the same connection just
                    ' before the insert; an empty table gives 1.
                    v("iId") = CInt(New SqlCommand("SELECT ISNULL(MAX(iId), 0) + 1 FROM tblIMS_CompanyPerson", cn).ExecuteScalar())
                    v("TF_Id") = Guid.NewGuid()
                    v("iDate") = iFarsiDate
                    v("iUserId") = iUserId
                    v("bDelete") = False
                    ' The column list and the parameter list both come from the same Keys, so
                    ' their order matches.
                    cmd.CommandText = "INSERT INTO tblIMS_CompanyPerson (" & String.Join(", ", v.Keys) & ") VALUES (@" & String.Join(", @", v.Keys) & ")"
                Else
                    ' The SET list is built before iId is added, so the id is not updated, but its
                    ' @iId parameter is still added by the loop below.
                    cmd.CommandText = "UPDATE tblIMS_CompanyPerson SET " & String.Join(", ", v.Keys.Select(Function(k) k & " = @" & k)) & " WHERE iId = @iId"
                    v("iId") = CInt(lblId.Text)
                End If
                For Each kv As KeyValuePair(Of String, Object) In v
                    cmd.Parameters.AddWithValue("@" & kv.Key, kv.Value)
                Next
                cmd.ExecuteNonQuery()
                ' Showing the id written means the next save of this contact takes the UPDATE
                ' path.
                lblId.Text = v("iId")
            End Using
            bChange = False
            btnDelete.Enabled = True
            msg.ShowMessage(0, ".اطلاعات ذخیره شد", "ذخیره", "تاًييد", "", " ", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\Save_Mode", "lblId:" & lblId.Text, "", 7, 0, ex.Message, True, 0)
        End Try
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' bChange is set before the page is cleared, and the work grid is cleared too, because it
        ' still holds the previous contact's rows.
        bChange = True
        Clear_gCP(False)
        dgWork.Rows.Clear()
        txtName.Focus()
    End Sub

    ''' <summary>
    ''' Marks the shown contact deleted (bDelete) once the user agrees.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If lblId.Text = "" Then Exit Sub
        ' The update runs only when the dialog's result is DialogResult.No; any other result
        ' leaves the method.
        If msg.ShowMessage(msg.msgType.Question, "آیا از حذف " & txtName.Text & " اطمینان دارید ؟", "حذف", "خير", "بلي", "", MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign) <> Windows.Forms.DialogResult.No Then Exit Sub
        ' The row is kept and only flagged in bDelete. The page is cleared only when ExecuteQuery
        ' returns "Z".
        If New BravoVioClass.clsGenaral().ExecuteQuery(iUserId, sConnect, "UPDATE tblIMS_CompanyPerson SET bDelete = 1 WHERE iId = " & Val(lblId.Text)) = "Z" Then
            Clear_gCP(False)
            dgWork.Rows.Clear()
        End If
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Reloading works by the shown id, so it does nothing for a contact that has not been
        ' saved yet.
        If lblId.Text <> "" Then Show_Contact(Val(lblId.Text))
    End Sub
#End Region

#Region "Tree"
    ''' <summary>
    ''' The found contacts (dgNo) as a tree: a node for each value of the column cmbTBase names, the contacts under it.
    ''' </summary>
    Private Sub Fill_Tree(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTBase.SelectedIndexChanged, dgNo.DataSourceChanged
        ' Runs when the grouping column changes and whenever the found contacts are bound again.
        ' BeginUpdate holds back drawing until the whole tree is built.
        tv.BeginUpdate()
        tv.Nodes.Clear()
        Dim dt As DataTable = TryCast(dgNo.DataSource, DataTable)
        If dt IsNot Nothing AndAlso cmbTBase.SelectedIndex <> -1 Then
            For Each r As DataRow In dt.Rows
                ' The group is the trimmed text of the row's value in the column named by
                ' cmbTBase; a null puts the row in a group with an empty name.
                Dim sGroup As String = Trim("" & r(cmbTBase.SelectedItem.ToString()))
                ' Group nodes are keyed by their text, so rows with the same value share one node.
                Dim n As TreeNode = If(tv.Nodes.ContainsKey(sGroup), tv.Nodes(sGroup), tv.Nodes.Add(sGroup, sGroup))
                ' Only contact nodes carry the id in their Tag, and this is what tv_AfterSelect
                ' uses to tell them apart from group nodes.
                n.Nodes.Add("" & r("نام")).Tag = r("شماره")
            Next
        End If
        tv.EndUpdate()
    End Sub

    Private Sub tv_AfterSelect(ByVal sender As System.Object, ByVal e As TreeViewEventArgs) Handles tv.AfterSelect
        ' Picking a group node does nothing, because it has no Tag.
        If e.Node.Tag IsNot Nothing Then Show_Contact(e.Node.Tag)
    End Sub

    ''' <summary>
    ''' Finds the name typed in txtName among the tree's contacts.
    ''' </summary>
    Private Sub btnRoot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRoot.Click
        ' The name is trimmed before it is searched for, and the search is passed False.
        sSearch(Trim(txtName.Text), False)
    End Sub

    Private Sub myComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myComboBox.SelectedIndexChanged
        ' When the choice in myComboBox changes, the node already selected is selected again.
        If tv.SelectedNode IsNot Nothing Then SelectNode(tv.SelectedNode)
    End Sub

    Private Sub btnExpandTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpandTree.Click
        tv.ExpandAll()
    End Sub

    Private Sub btnCloseTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseTree.Click
        tv.CollapseAll()
    End Sub
#End Region
End Class
