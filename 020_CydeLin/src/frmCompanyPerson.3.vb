Imports System.Data.SqlClient
Imports BRIREVEL.Connect
Imports PELRAVELNorvivexCoDBMng.CoDB
Imports BriraTix.briraTix
Imports PELRAVELMessage.msg
Imports NorvivexShowVerion.sVerion
Imports BravoVioClass.CompanyPerson
Imports SADBTebleIMS.SATable
Imports PELRAVELBugManagement.Bug


Partial Public Class frmCompanyPerson
    Inherits System.Windows.Forms.Form
#Region "Search"


    ''' <summary>
    ''' Finds records whose TF_Id equals strTFId, shows them in dgNo and counts them in lblRecNo. A
    ''' single quote in the id is doubled, so the value stays one SQL string literal. Unless
    ''' chkAllGroup is checked, the search is first limited by the group filter in sGroupQuery. If
    ''' that finds nothing, the user is asked whether to search again without the filter.
    ''' </summary>
    Public Sub SearchById(strTFId As String)
        Dim sQuery As String = ""
        Dim sq2 As String = ""
        Try
            Dim sGroup As String
            ' sGroup is spliced between the deleted-row filter and the id condition in the WHERE
            ' text. It therefore has to be empty or a clause that continues the WHERE. Clearing it
            ' later is what widens the search to all groups.
            sGroup = IIf(chkAllGroup.Checked, "", sGroupQuery)
            ' The query runs at most twice: first with the group filter, then with sGroup cleared
            ' if the user answers the prompt with anything but Yes. The loop ends once rows are
            ' found or sGroup is already empty.
            Do
                sq2 = ""
                ' The column aliases become the dgNo column names that the lines below hide and
                ' size by name, so renaming an alias means changing those lookups as well. C1 and
                ' C2 are the same person table joined a second and third time: C1 gives the
                ' company name through iCId, and C2 gives the creator through iUserId. TOP 1000
                ' caps the result.
                sQuery = "SELECT TOP 1000 P.bC 'شرکت', P.iId شماره, P.chName + ' ' + P.chPFName نام,P.chName Name,P.chPFName PFName, C1.chName 'نام شرکت', P.iCType 'نوع شرکت', T.chDes سمت, J.chDes 'گروه شغلی', C.chDes شهر, P.chFax فکس, P.chMobile موبایل, P.chE_Mail E_Mail, P.chWeb_Page WebPage, " _
                & "P.chTel1 + ' ' + P.chTel2 + ' ' + P.chTel3 + ' ' + P.chTel4 + ' ' + P.chTel5 + ' ' + P.chTel6 + ' ' + P.chTel7 + ' ' + P.chTel8 + ' ' + P.chTel9 + ' ' + P.chTel10  'تلفن ها', " _
                & "P.chPostalCode 'کد پستی', P.chAddress آدرس, P.chNote توضیحات, P.iDate 'تاریخ ایجاد',P.iUserId iUId,C2.chName + ' ' + C2.chPFName 'ایجاد کننده',P.iCId iCId ,P.chAtachFile 'فایل الحاقی' " _
                & "FROM  tblIMS_CompanyPerson P LEFT JOIN " _
                & "tblIMS_City C ON C.iCd = P.iCityCd LEFT JOIN " _
                & "tblIMS_CJobGroup J ON J.iCd = P.iCJobGroupCd LEFT JOIN " _
                & "tblIMS_PJobTitle T ON T.iCd = P.iPJobTitleCd LEFT JOIN " _
                & "tblIMS_CompanyPerson C1 ON C1.iId = P.iCId LEFT JOIN " _
                & "tblIMS_CompanyPerson C2 ON C2.iId = P.iUserId " _
                & " where P.bDelete=0 " & sGroup & " and (p.TF_Id='" & Replace(strTFId, "'", "''") & "')"

                ' The labels and their numeric Tags are reset before loading, so values from a
                ' previously selected row do not stay on screen next to the new results.
                Me.Cursor = Cursors.WaitCursor
                lblTime.Text = ""
                lblQ.Text = ""
                lblQ.Tag = 0
                lblPersonnel.Text = ""
                lblPersonnel.Tag = 0

                ' Collapses runs of spaces in txtName and writes the result back to the box. For
                ' example, "Ali   Reza" becomes "Ali  Reza" on the first pass and "Ali Reza" on
                ' the second. The id query here does not read this text.
                Dim sn As String = Trim(txtName.Text)

                Do While InStr(sn, "  ") <> 0
                    sn = Replace(sn, "  ", " ")
                Loop
                txtName.Text = sn
                ' Both grids are unbound and emptied before the query, so if the query fails, no
                ' stale rows stay visible.
                dgWork.DataSource = Nothing
                dgWork.Rows.Clear()
                dgNo.DataSource = Nothing
                dgNo.Rows.Clear()
                sQuery += sq2
                ' cn and cmd are not declared locally; they are shared with the rest of the class.
                ' The Finally block below closes cn if it is still open.
                cn = Connect.ConnectDB(sConnect)
                cmd = New SqlClient.SqlCommand(sQuery, cn)
                Dim ds As DataSet = New DataSet
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
                da.SelectCommand = cmd
                ' Fill puts the rows into a table named tbl1, which is the only table in ds. That
                ' is why Tables(0) is the one bound to dgNo.
                da.Fill(ds, "tbl1")
                dgNo.DataSource = ds.Tables(0)
                ' These columns are hidden rather than dropped from the query, so their values,
                ' such as the record id and the company id, stay available in each bound row's
                ' data.
                dgNo.Columns("شماره").Visible = False
                dgNo.Columns("Name").Visible = False
                dgNo.Columns("PFName").Visible = False
                dgNo.Columns("نوع شرکت").Visible = False
                dgNo.Columns("iUId").Visible = False
                dgNo.Columns("iCId").Visible = False
                dgNo.Columns("E_Mail").Visible = False
                dgNo.Columns("WebPage").Visible = False
                dgNo.Columns("کد پستی").Visible = False
                dgNo.Columns("شرکت").Width = 45
                ' bChange is cleared after every fresh load, whatever the row count.
                bChange = False

                ' No rows: with the filter already cleared, the loop stops. Otherwise the Yes/No
                ' question is shown. A Yes result leaves the method at once; any other result
                ' clears sGroup and reruns the query.
                If dgNo.Rows.Count = 0 Then
                    If sGroup = "" Then Exit Do
                    If msg.ShowMessage(0, " در بین اطلاعات وارد شده توسط گروه شما این مورد یافت نشد آیا می خواهید در بین اطلاعات گروههای دیگر هم جستجو انجام شود؟", "حذف",
                                           "خير", "بلي", "", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button1, Windows.Forms.MessageBoxOptions.RightAlign) = Windows.Forms.DialogResult.Yes Then Exit Sub
                    sGroup = ""
                Else
                    Exit Do
                End If

            Loop

            ' Once the loop is done, the grid either holds rows or the not-found message is shown.
            ' Setting SelectedIndex to 5 requires cmbTBase to hold at least six items; otherwise
            ' the setter throws and the Catch block logs the error.
            If dgNo.Rows.Count = 0 Then
                msg.ShowMessage(0, ".موردی یافت نشد ", "جستجو", "تاًييد", "", " ", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button1, Windows.Forms.MessageBoxOptions.RightAlign)
            Else
                cmbTBase.SelectedIndex = 5

            End If
            ' The integer row count is converted implicitly to the label's text.
            lblRecNo.Text = dgNo.Rows.Count
            Me.Cursor = Cursors.Default
            tv.EndUpdate()

        Catch ex As Exception
            ' Errors are logged through bug.Save with the method name, the id and the query text,
            ' and are not rethrown, so callers never see an exception from this method.
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\SearchById",
                     "strTFId:" & strTFId, sQuery & "sQuery:" & sq2, 7, 1, "", True, 0)
        Finally
            ' Finally runs even after the early Exit Sub on a Yes answer, so the wait cursor is
            ' always restored and the connection closed.
            Me.Cursor = Cursors.Default
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same SELECT as SearchById, but the WHERE clause comes from one of three sources.
    ''' With chkAdvanceSearch checked, it is a free-text LIKE search. Otherwise it comes from
    ''' SearchComplate for exact matches when chkComplate is checked, or from SearchHalf. Pressing
    ''' Enter in txtAdvanceSearch also runs this handler.
    ''' </summary>
    Private Sub btnSearchCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchCP.Click
        Dim sQuery As String = ""
        Dim sq2 As String = ""
        Try

            Dim sGroup As String
            sGroup = IIf(chkAllGroup.Checked, "", sGroupQuery)

            Do
                sq2 = ""
                sQuery = "SELECT TOP 1000 P.bC 'شرکت', P.iId شماره, P.chName + ' ' + P.chPFName نام,P.chName Name,P.chPFName PFName, C1.chName 'نام شرکت', P.iCType 'نوع شرکت', T.chDes سمت, J.chDes 'گروه شغلی', C.chDes شهر, P.chFax فکس, P.chMobile موبایل, P.chE_Mail E_Mail, P.chWeb_Page WebPage, " _
                & "P.chTel1 + ' ' + P.chTel2 + ' ' + P.chTel3 + ' ' + P.chTel4 + ' ' + P.chTel5 + ' ' + P.chTel6 + ' ' + P.chTel7 + ' ' + P.chTel8 + ' ' + P.chTel9 + ' ' + P.chTel10  'تلفن ها', " _
                & "P.chPostalCode 'کد پستی', P.chAddress آدرس, P.chNote توضیحات, P.iDate 'تاریخ ایجاد',P.iUserId iUId,C2.chName + ' ' + C2.chPFName 'ایجاد کننده',P.iCId iCId ,P.chAtachFile 'فایل الحاقی' " _
                & "FROM  tblIMS_CompanyPerson P LEFT JOIN " _
                & "tblIMS_City C ON C.iCd = P.iCityCd LEFT JOIN " _
                & "tblIMS_CJobGroup J ON J.iCd = P.iCJobGroupCd LEFT JOIN " _
                & "tblIMS_PJobTitle T ON T.iCd = P.iPJobTitleCd LEFT JOIN " _
                & "tblIMS_CompanyPerson C1 ON C1.iId = P.iCId LEFT JOIN " _
                & "tblIMS_CompanyPerson C2 ON C2.iId = P.iUserId "


                ' Advanced mode matches '%term%' against the name, family name, fax, all ten phone
                ' columns, mobile, e-mail, web page, postal code, address and note. Any one column
                ' matching is enough. An empty term shows a message and returns before any query
                ' runs.
                If chkAdvanceSearch.Checked Then
                    Dim sTemp As String
                    sTemp = Trim(txtAdvanceSearch.Text)
                    If sTemp = "" Then
                        msg.ShowMessage(0, ".لطفاً مورد جستجوی پیشرفته را وارد نمایید", "خطا", "تاًييد", "", " ", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button1, Windows.Forms.MessageBoxOptions.RightAlign)
                        txtAdvanceSearch.Focus()
                        Exit Sub
                    End If
                    sTemp = Replace(sTemp, "'", "''")
                    sq2 = " where P.bDelete=0 " & sGroup & " and (P.chName like '%" & sTemp & "%' or P.chPFName like '%" & sTemp & "%' or P.chFax like '%" & sTemp & "%' or P.chTel1 like '%" & sTemp & "%' or P.chTel2 like '%" & sTemp & "%' or P.chTel3 like '%" & sTemp & "%' or P.chTel4 like '%" & sTemp & "%' or P.chTel5 like '%" & sTemp & "%' or P.chTel6 like '%" & sTemp & "%' or P.chTel7 like '%" & sTemp & "%' or P.chTel8 like '%" & sTemp & "%' or P.chTel9 like '%" & sTemp & "%' or P.chTel10 like '%" & sTemp & "%' or P.chMobile like '%" & sTemp & "%' or P.chE_Mail like '%" & sTemp & "%' or P.chWeb_Page like '%" & sTemp & "%' or P.chPostalCode like '%" & sTemp & "%' or P.chAddress like '%" & sTemp & "%' or P.chNote like '%" & sTemp & "%')"
                Else
                    ' The helpers return either a clause beginning with where or the text "Error".
                    ' sGroup is appended after their criteria, so the group filter is added at the
                    ' end of the WHERE.
                    If chkComplate.Checked Then
                        sq2 = SearchComplate()
                    Else
                        sq2 = SearchHalf()
                    End If
                    ' "Error" means the helper has already shown a message or logged the failure,
                    ' so the handler only returns.
                    If sq2 = "Error" Then Exit Sub
                    sq2 &= sGroup
                End If
                Me.Cursor = Cursors.WaitCursor
                lblTime.Text = ""
                lblQ.Text = ""
                lblQ.Tag = 0
                lblPersonnel.Text = ""
                lblPersonnel.Tag = 0
                Dim sn As String = Trim(txtName.Text)

                Do While InStr(sn, "  ") <> 0
                    sn = Replace(sn, "  ", " ")
                Loop
                txtName.Text = sn
                dgWork.DataSource = Nothing
                dgWork.Rows.Clear()
                dgNo.DataSource = Nothing
                dgNo.Rows.Clear()
                sQuery += sq2

                ' The complete SQL text is written to the report log before it is executed.
                briraTix.AddReportLog("SQL: " & sQuery, 1, 3)
                cn = Connect.ConnectDB(sConnect)
                cmd = New SqlClient.SqlCommand(sQuery, cn)
                Dim ds As DataSet = New DataSet
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
                da.SelectCommand = cmd
                da.Fill(ds, "tbl1")
                dgNo.DataSource = ds.Tables(0)
                dgNo.Columns("شماره").Visible = False
                dgNo.Columns("Name").Visible = False
                dgNo.Columns("PFName").Visible = False
                dgNo.Columns("نوع شرکت").Visible = False
                dgNo.Columns("iUId").Visible = False
                dgNo.Columns("iCId").Visible = False
                dgNo.Columns("E_Mail").Visible = False
                dgNo.Columns("WebPage").Visible = False
                dgNo.Columns("کد پستی").Visible = False
                dgNo.Columns("شرکت").Width = 45
                bChange = False

                ' Same retry rule as SearchById: a Yes result ends the handler, and any other
                ' result reruns the same criteria with sGroup cleared.
                If dgNo.Rows.Count = 0 Then
                    If sGroup = "" Then Exit Do
                    If msg.ShowMessage(0, " در بین اطلاعات وارد شده توسط گروه شما این مورد یافت نشد آیا می خواهید در بین اطلاعات گروههای دیگر هم جستجو انجام شود؟", "حذف",
                                           "خير", "بلي", "", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button1, Windows.Forms.MessageBoxOptions.RightAlign) = Windows.Forms.DialogResult.Yes Then Exit Sub
                    sGroup = ""
                Else
                    Exit Do
                End If
            Loop
            If dgNo.Rows.Count = 0 Then
                msg.ShowMessage(0, ".موردی یافت نشد ", "جستجو", "تاًييد", "", " ", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button1, Windows.Forms.MessageBoxOptions.RightAlign)
            Else
                cmbTBase.SelectedIndex = 5

            End If
            lblRecNo.Text = dgNo.Rows.Count
            Me.Cursor = Cursors.Default
            tv.EndUpdate()

        Catch ex As Exception
            ' The sender's text is logged in place of search arguments, together with the query
            ' that failed.
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\btnSearchCP_Click",
                     "Sender:" & sender.ToString, sQuery & "sQuery:" & sq2, 7, 1, "", True, 0)
        Finally
            Me.Cursor = Cursors.Default
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Chooses which node to select, relative to the found node, from the text in myComboBox.
    ''' PrevNode and NextNode are siblings, while FirstNode and LastNode are the node's own
    ''' children. If that neighbour does not exist, SelectedNode is set to Nothing, which clears the
    ''' selection. Focus makes the tree show the selection.
    ''' </summary>
    Private Sub SelectNode(ByVal node As TreeNode)
        Select Case myComboBox.Text
            Case Is = "نود قبلي"
                node.TreeView.SelectedNode = node.PrevNode
            Case Is = "نود بعدي"
                node.TreeView.SelectedNode = node.NextNode
            Case Is = "نود اول"
                node.TreeView.SelectedNode = node.FirstNode
            Case Is = "نود آخر"
                node.TreeView.SelectedNode = node.LastNode
            Case Else
                node.TreeView.SelectedNode = node
        End Select
        node.TreeView.Focus()
    End Sub

    ''' <summary>
    ''' Looks up the first node whose text, or whose Tag when SearchTag is True, equals CName. It
    ''' then selects a node through SelectNode, or shows a not-found message. Exceptions are logged
    ''' and not rethrown.
    ''' </summary>
    Private Sub sSearch(ByVal CName As String, ByVal SearchTag As Boolean)
        Try
            Dim _tn As TreeNode = SearchTreeNode(tv, CName, SearchTag)
            If Not _tn Is Nothing Then
                SelectNode(_tn)
            Else
                msg.ShowMessage(0, ".مورد جستجو یافت نشد ", "جستجو", "تاًييد", "", " ", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation, Windows.Forms.MessageBoxDefaultButton.Button1, Windows.Forms.MessageBoxOptions.RightAlign)
                Exit Sub

            End If


        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\sSearch",
                     "CName:" & CName & " SearchTag:" & SearchTag, "", 7, 0, "", True, 0)

        End Try
    End Sub

    ''' <summary>
    ''' Visits the root nodes in order and returns the first hit from the node overload. The whole
    ''' search is therefore depth-first, and an earlier root wins over a later one.
    ''' </summary>
    Public Overloads Function SearchTreeNode(ByVal tv As TreeView, ByVal search As Object, ByVal searchByTag As Boolean) As TreeNode
        Try
            For Each TN As TreeNode In tv.Nodes
                Dim FTN As TreeNode = SearchTreeNode(TN, search, searchByTag)
                If Not FTN Is Nothing Then Return FTN
            Next
            Return Nothing
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\SearchTreeNode",
                     "TreeView:" & tv.Name & " search:" & search & " searchByTag:" & searchByTag, "", 7, 0, "", True, 0)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The tag match compares Val of both sides as numbers, so a Tag of "12" matches a search of 12
    ''' or "12.0". The text match is a VB string comparison against search.ToString.
    ''' </summary>
    Public Overloads Function SearchTreeNode(ByVal tvn As TreeNode, ByVal search As Object, ByVal searchByTag As Boolean) As TreeNode
        Try
            If (searchByTag AndAlso Object.Equals(Val(tvn.Tag), Val(search))) OrElse (Not searchByTag AndAlso tvn.Text = search.ToString) Then
                Return tvn
            Else
                ' Each node is expanded before its children are searched and collapsed again if
                ' nothing below it matches. Only the path down to a hit is left expanded. On a
                ' hit, every ancestor level sets SelectedNode and sPath to the hit's FullPath. A
                ' match on a root node returns without setting sPath.
                tvn.Expand()
                For Each TN As TreeNode In tvn.Nodes
                    Dim FTN As TreeNode = SearchTreeNode(TN, search, searchByTag)
                    If Not FTN Is Nothing Then
                        FTN.TreeView.SelectedNode = FTN
                        sPath = FTN.FullPath
                        Return FTN
                    End If
                Next
                tvn.Collapse()
                Return Nothing
            End If
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\SearchTreeNode",
                     "TreeNode:" & tvn.Name & " search:" & search & " searchByTag:" & searchByTag, "", 7, 0, "", True, 0)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The advanced search label and box are shown only while the option is checked.
    ''' </summary>
    Private Sub chkAdvanceSearch_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdvanceSearch.CheckedChanged
        lblAdvanceSearch.Visible = chkAdvanceSearch.Checked
        txtAdvanceSearch.Visible = chkAdvanceSearch.Checked
    End Sub
    ''' <summary>
    ''' The KeyEventArgs is passed straight through as the EventArgs of the click handler.
    ''' </summary>
    Private Sub txtAdvanceSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAdvanceSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnSearchCP_Click(sender, e)
        End If
    End Sub
#Region "SearchQuery"
    ''' <summary>
    ''' Builds an exact-match WHERE clause from the form fields. Each filled field adds an " and"
    ''' condition. The result is " where P.bDelete=0 and ...", or a company-id-only clause, or
    ''' "Error" after a warning when nothing was specified.
    ''' </summary>
    Private Function SearchComplate()
        Try
            Dim sQuery As String = ""
            Dim sTemp As String = ""
            sTemp = Replace(Trim(txtName.Text), "'", "''")
            If sTemp <> "" Then
                ' InStr returns a position, and any non-zero position counts as True here. If the
                ' name contains the alef-with-madda letter, the name is also matched with that
                ' letter replaced by a plain alef.
                If InStr(sTemp, "آ") Then
                    sQuery = " and (P.chName='" & sTemp & "' or P.chName='" & Replace(sTemp, "آ", "ا") & "')"
                Else
                    sQuery = " and P.chName='" & sTemp & "'"
                End If
            End If
            ' In these combos, index 0 is treated as "no choice". SelectedItem is concatenated
            ' unquoted, so the items must be numeric codes. cmbCType instead uses its
            ' SelectedIndex itself as the code, index 0 included.
            If (cmbCityCd.SelectedIndex <> -1) And cmbCityCd.SelectedIndex <> 0 Then sQuery += " and P.iCityCd=" & cmbCityCd.SelectedItem
            If txtFax.Text <> "" Then sQuery += " and P.chFax='" & Replace(txtFax.Text, "'", "''") & "'"
            If txtCustNo.Text <> "" Then sQuery += " and P.iCustNo='" & Replace(txtCustNo.Text, "'", "''") & "'"
            If txtE_Mail.Text <> "" Then sQuery += " and P.chE_Mail='" & Replace(txtE_Mail.Text, "'", "''") & "'"
            If txtWeb_Page.Text <> "" Then sQuery += " and P.chWeb_Page='" & Replace(txtWeb_Page.Text, "'", "''") & "'"
            If txtPostalCode.Text <> "" Then sQuery += " and P.chPostalCode='" & Replace(txtPostalCode.Text, "'", "''") & "'"
            If txtAddress.Text <> "" Then sQuery += " and  P.chAddress='" & Replace(txtAddress.Text, "'", "''") & "'"
            If txtNote.Text <> "" Then sQuery += " and P.chNote='" & Replace(txtNote.Text, "'", "''") & "'"
            If (cmbCustLevelCd.SelectedIndex <> -1) And cmbCustLevelCd.SelectedIndex <> 0 Then sQuery += " and P.iCustLevelCd=" & cmbCustLevelCd.SelectedItem
            ' Company-only fields are read only when chkC is checked, and person-only fields only
            ' when chkP is checked.
            If chkC.Checked Then
                If (cmbCType.SelectedIndex <> -1) Then sQuery += " and P.iCType=" & cmbCType.SelectedIndex
                If (cmbCJobGroupCd.SelectedIndex <> -1) And cmbCJobGroupCd.SelectedIndex <> 0 Then sQuery += " and P.iCJobGroupCd=" & cmbCJobGroupCd.SelectedItem
            End If
            If chkP.Checked Then
                If txtMobile.Text <> "" Then sQuery += " and  P.chMobile='" & Replace(txtMobile.Text, "'", "''") & "'"
                If Trim(txtPFName.Text) <> "" Then sQuery += " and P.chPFName='" & Replace(txtPFName.Text, "'", "''") & "'"
                If (cmbPJobTitleCd.SelectedIndex <> -1) And cmbPJobTitleCd.SelectedIndex <> 0 Then sQuery += " and P.iPJobTitleCd=" & cmbPJobTitleCd.SelectedItem
            End If


            ' When both boxes are checked, no bC condition is added. chkC alone gives bC=1, and
            ' every other case, including neither box checked, gives bC=0. As a result, sQuery can
            ' only still be empty here when both boxes are checked.
            If chkC.Checked And chkP.Checked Then


            Else
                If chkC.Checked Then
                    sQuery &= " and P.bC=1"
                Else
                    sQuery &= " and P.bC=0"
                End If
            End If


            Dim sTel1 As String
            ' The phone part is an OR chain. Wrapping it in parentheses keeps those ORs from
            ' binding across the surrounding ANDs. Both branches below produce the same text.
            sTel1 = sTel(True)
            If sTel1 <> "" Then
                If sQuery = "" Then
                    sQuery = " and (" & sTel1 & ")"
                Else
                    sQuery &= " and (" & sTel1 & ")"
                End If
            End If

            ' With no criteria at all, one fallback remains: when chkP is checked and cmbC has a
            ' real selection, the search filters on the company id taken from cmbCCd's selected
            ' item. Otherwise the user is warned and "Error" is returned.
            If sQuery = "" Then
                If chkP.Checked And (cmbC.SelectedIndex <> 0 And (cmbC.SelectedIndex <> -1)) Then
                    sQuery = "  where P.iCId=" & cmbCCd.SelectedItem
                Else
                    msg.ShowMessage(0, ".لطفاًً موردی را برای جستجو مشخص نماييد", "خطا", "تاًييد", "", "", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning, Windows.Forms.MessageBoxDefaultButton.Button1, Windows.Forms.MessageBoxOptions.RightAlign)

                    txtName.Focus()
                    Return "Error"
                End If
            Else
                ' sQuery begins with " and ..." at this point, so prefixing the deleted-row test
                ' gives a WHERE clause that is valid on its own.
                sQuery = "  where  P.bDelete=0  " & sQuery
            End If
            Return sQuery

        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\SearchComplate", "", "", 7, 0, "", True, 0)
            ' Any exception is logged and reported to the caller as the same "Error" sentinel used
            ' for empty input.
            Return "Error"

        End Try
    End Function

    ''' <summary>
    ''' Joins the conditions for every non-empty tTel box into one OR chain. Exact fragments come
    ''' from sTComplate when bComplate is True; otherwise they come from sTHalf. Right(..., Length -
    ''' 5) drops the first five characters. For sTComplate output, those are the leading " or  "
    ''' connector. For example, one box holding 123 yields "P.chTel1='123' or P.chTel2='123' ...".
    ''' If no box is filled, an empty string is returned.
    ''' </summary>
    Private Function sTel(ByVal bComplate As Boolean) As String
        Try
            Dim sTelQuery As String = ""
            Select Case bComplate
                Case False
                    If tTel1.Text <> "" Then sTelQuery += sTHalf(tTel1.Text)
                    If tTel2.Text <> "" Then sTelQuery += sTHalf(tTel2.Text)
                    If tTel3.Text <> "" Then sTelQuery += sTHalf(tTel3.Text)
                    If tTel4.Text <> "" Then sTelQuery += sTHalf(tTel4.Text)
                    If tTel5.Text <> "" Then sTelQuery += sTHalf(tTel5.Text)
                    If tTel6.Text <> "" Then sTelQuery += sTHalf(tTel6.Text)
                    If tTel7.Text <> "" Then sTelQuery += sTHalf(tTel7.Text)
                    If tTel8.Text <> "" Then sTelQuery += sTHalf(tTel8.Text)
                    If tTel9.Text <> "" Then sTelQuery += sTHalf(tTel9.Text)
                    If tTel10.Text <> "" Then sTelQuery += sTHalf(tTel10.Text)

                Case True
                    If tTel1.Text <> "" Then sTelQuery += sTComplate(tTel1.Text)
                    If tTel2.Text <> "" Then sTelQuery += sTComplate(tTel2.Text)
                    If tTel3.Text <> "" Then sTelQuery += sTComplate(tTel3.Text)
                    If tTel4.Text <> "" Then sTelQuery += sTComplate(tTel4.Text)
                    If tTel5.Text <> "" Then sTelQuery += sTComplate(tTel5.Text)
                    If tTel6.Text <> "" Then sTelQuery += sTComplate(tTel6.Text)
                    If tTel7.Text <> "" Then sTelQuery += sTComplate(tTel7.Text)
                    If tTel8.Text <> "" Then sTelQuery += sTComplate(tTel8.Text)
                    If tTel9.Text <> "" Then sTelQuery += sTComplate(tTel9.Text)
                    If tTel10.Text <> "" Then sTelQuery += sTComplate(tTel10.Text)

            End Select
            If sTelQuery <> "" Then
                sTelQuery = Microsoft.VisualBasic.Right(sTelQuery, sTelQuery.Length - 5)

            End If
            Return sTelQuery
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\sTel",
                     "bComplate:" & bComplate, "", 7, 0, "", True, 0)
            ' On an exception the result is empty, so the caller adds no phone condition.
            Return ""

        End Try
    End Function


    ''' <summary>
    ''' Doubles single quotes, then compares the value against all ten stored phone columns. A
    ''' number typed into any tTel box therefore matches a record that has it in any phone slot. The
    ''' result starts with " or  " so that sTel can chain fragments and then cut off the first
    ''' connector.
    ''' </summary>
    Private Function sTComplate(ByVal sT As String) As String
        sT = Replace(sT, "'", "''")
        sT = " or  P.chTel1='" & sT & "' or P.chTel2='" & sT & "' or P.chTel3='" & sT & "' or P.chTel4='" & sT & "' or P.chTel5='" & sT & "' or P.chTel6='" & sT & "' or P.chTel7='" & sT & "' or P.chTel8='" & sT & "' or P.chTel9='" & sT & "' or P.chTel10='" & sT & "'"
        Return sT
    End Function

#End Region



#End Region

End Class
