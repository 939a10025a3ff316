' BravoVioClass.clsIMS_Module (missing from the first commit): helpers the office forms share: key filter, the right
' to see another user's records, the work grid and its attached files.
Public Class clsIMS_Module
    ''' <summary>
    ''' Swallows the separator keys of the suite's strings (`, ~, |). Always True.
    ''' </summary>
    Public Function Check_Text(ByVal e As KeyPressEventArgs) As Boolean
        If e.KeyChar = "`" Or e.KeyChar = "~" Or e.KeyChar = "|" Then e.Handled = True
        Return True
    End Function

    ''' <summary>
    ''' True when the user may see the records of user iTarget: their own, one of their group's, or any with full
    ''' access. Otherwise False, and with bMsg the user is told.
    ''' </summary>
    Public Function UserAcc(ByVal iUserId As Integer, ByVal sConnect As String, ByVal iTarget As Integer, ByVal bMsg As Boolean) As Boolean
        If iTarget = iUserId Then Return True
        Dim access As New clsPersonnelAccess
        If InStr(access.Search_ENameType(iUserId, sConnect), "~bFullAccess|") <> 0 Then Return True
        Dim cp As New clsCompanyPerson
        If InStr(cp.Group(iUserId, sConnect), "|" & iTarget & "|") <> 0 Then Return True
        If bMsg Then
            Dim msg As New clsConvertButton
            msg.ShowMessage(0, ".شما به اطلاعات این کاربر دسترسی ندارید", "خطا", "تاًييد", "", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Fills two lists kept in step by index with the staff (tblIMS_Personnel): cmbName their names, cmbCd their ids.
    ''' iSelect 0: the active staff without a login of the system, 1: the active staff with one, 2: former staff,
    ''' 3: everyone. The one picked before stays picked when listed.
    ''' </summary>
    Public Sub Fill_User(ByVal iUserId As Integer, ByVal sConnect As String, ByVal iSelect As Integer, ByVal cmbName As ComboBox, ByVal cmbCd As ComboBox)
        Dim sPrev As Object = cmbCd.SelectedItem
        Dim sWhere As String = ""
        Select Case iSelect
            Case 0 : sWhere = " WHERE P.bActive = 1 AND ISNULL(P.chUserName, '') = ''"
            Case 1 : sWhere = " WHERE P.bActive = 1 AND ISNULL(P.chUserName, '') <> ''"
            Case 2 : sWhere = " WHERE P.bActive = 0"
        End Select
        cmbName.Items.Clear()
        cmbCd.Items.Clear()
        Dim s() As String = Split(New clsGenaral().GeneralQuery_asM(iUserId, sConnect, "SELECT P.iUserId AS M1, C.chName + ' ' + C.chPFName AS M2 " &
                                  "FROM tblIMS_Personnel P INNER JOIN tblIMS_CompanyPerson C ON C.iId = P.iUserId" & sWhere & " ORDER BY C.chName", 2), "~")
        For i As Integer = 0 To UBound(s) - 1
            cmbCd.Items.Add(Split(s(i), "|")(0))
            cmbName.Items.Add(Split(s(i), "|")(1))
        Next
        If sPrev IsNot Nothing Then cmbCd.SelectedItem = sPrev
    End Sub

    ''' <summary>
    ''' Fills the work grid (colImage then the 18 fields of clsWork.Load) from sResult and selects its first row.
    ''' A row with an addressee is green with image 1 when it opens a work item, cyan with image 3 when it is a
    ''' reply; others are white with image 0.
    ''' </summary>
    Public Sub Fill_dgWork_iUId(ByVal iUserId As Integer, ByVal sConnect As String, ByVal dg As DataGridView, ByVal sResult As String, ByVal sName As String, ByVal img As ImageList)
        Dim rows() As String = Split(sResult, "~")
        For j As Integer = 0 To UBound(rows) - 1
            Dim f() As String = Split(rows(j), "|")
            Dim iImage As Integer = 0
            Dim nBKColor As Color = Color.White
            If f(5) <> f(6) Then
                If Val(f(1)) = 0 Then
                    nBKColor = Color.FromArgb(100, 200, 100) : iImage = 1
                Else
                    nBKColor = Color.FromArgb(200, 255, 255) : iImage = 3
                End If
            End If
            Dim values As New List(Of Object)
            values.Add(If(img IsNot Nothing AndAlso img.Images.Count > iImage, img.Images(iImage), Nothing))
            values.AddRange(f)
            Dim i As Integer = dg.Rows.Add(values.ToArray())
            dg.Rows(i).DefaultCellStyle.BackColor = nBKColor
        Next
        If dg.Rows.Count > 0 Then dg.Rows(0).Selected = True
    End Sub

    ''' <summary>
    ''' Opens the file attached to the selected work row (column txtFilePath) with the program the system gives it.
    ''' </summary>
    Public Sub Show_AtachFile(ByVal iUserId As Integer, ByVal sConnect As String, ByVal dg As DataGridView)
        Try
            If dg.SelectedRows.Count = 0 Then Exit Sub
            Dim sFile As String = Trim("" & dg.SelectedRows(0).Cells("txtFilePath").Value)
            If sFile = "" Then Exit Sub
            Process.Start(sFile)
        Catch ex As Exception
            Dim bug As New clsBug
            bug.Save(iUserId, sConnect, My.User.Name, "clsIMS_Module\Show_AtachFile", "", "", 7, 0, ex.Message, True, 0)
        End Try
    End Sub
End Class
