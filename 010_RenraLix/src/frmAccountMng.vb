' Builds a per-counterparty account total from buy invoices, sell invoices and finance forms, and
' shows it in a grid filtered by three check boxes and a minimum amount. On load, a licence check
' either closes the form or runs OnProcess, which calls Create_tblSTORE_TotalAcount, posts every
' source row through Set_tblTotalAcount and writes each row's IsDone flag back. LoadTotalAccount
' then refills the grid through LoadDataSet. GetCPIDOftblTotalAcount and the "compute again" menu
' rebuild totals per counterparty: they reset the IsDone flags first and then call the per-id
' Compute overloads. All methods share GVal.g_DatabaseMng and the Shared fields, so they reach
' every open instance of the form.
Imports System.Math

Public Class frmAccountMng

    ''' <summary>
    ''' Stores the credentials in Shared fields and replaces GVal.g_DatabaseMng with a new manager
    ''' before the controls exist. CheckUser therefore runs before InitializeComponent, and any
    ''' earlier manager instance is dropped.
    ''' </summary>
    Public Sub New(ByVal Connection As String, ByVal UserName As Integer, ByVal Password As String)
        Con = Connection
        Pass = Password
        User = UserName
        GVal.g_DatabaseMng = New clsDatabaseManager

        GVal.g_DatabaseMng.CheckUser(User, Pass)

        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' These Shared fields belong to the class, not the instance, so constructing a second form
    ''' overwrites the values seen by the first.
    ''' </summary>
    Public Shared Con As String
    Public Shared User As Integer
    Public Shared Pass As String
    Public Shared iID As Integer
    Public Shared globalform As frmAccountMng
    ''' <summary>
    ''' This is the threshold on the absolute account total used in LoadDataSet. It is filled only
    ''' through Integer.Parse, so its range is that of Integer even though it is declared Long.
    ''' </summary>
    Public Shared m_nMinVal As Long
#Region "FormFunctions"
    Private Sub frmAccount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When the licence check fails, the close is posted with BeginInvoke so that it runs after
        ' this Load handler returns, not from inside it.
        If (TFLicenceGeneralTools.clsCheck.CheckIMS3(Con, True) = True) Then
            TxtBoxMinVal.Text = CStr(m_nMinVal)
            chBoxBedehkar.Checked = True
            chBoxBestankar.Checked = True
            chBoxTasfeh.Checked = True
            Dim objVersion As NorvivexShowVerion.Version = New NorvivexShowVerion.Version
            Dim str As String = objVersion.VersionCaption("RenraLix").ToString()
            Me.Text = "   وضعیت حساب ها    نسخه:  " & str
            ' The initial minimum value comes from the Shared field, so a form opened later starts
            ' with the threshold last used by any instance.
            OnProcess()
        Else
            Me.BeginInvoke(New MethodInvoker(AddressOf CloseMe))
        End If
    End Sub
    Private Sub CloseMe()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Appends rows to the grid without clearing it, so every caller clears dGViewTotalAccount
    ''' first. If no check box is ticked, nothing is loaded.
    ''' </summary>
    Private Sub LoadTotalAccount()
        Dim ds As New DataSet

        ' With all three boxes ticked, one combined query is used. Otherwise each ticked category
        ' is fetched and appended in turn, so two ticked boxes give the union of the two result
        ' sets in the grid.
        If chBoxTasfeh.Checked = True And _
            chBoxBedehkar.Checked = True And _
            chBoxBestankar.Checked = True Then

            GVal.g_DatabaseMng.Get_tblTotalAcount(ds)
            Me.LoadDataSet(ds)

        Else
            If chBoxTasfeh.Checked = True Then
                ' Clear empties the rows of the reused DataSet so the previous category's rows are
                ' not loaded a second time.
                ds.Clear()
                GVal.g_DatabaseMng.Get_tblTotalAcount_Tasfie(ds)
                Me.LoadDataSet(ds)
            End If

            If chBoxBedehkar.Checked = True Then
                ds.Clear()
                GVal.g_DatabaseMng.Get_tblTotalAcount_Bedeh(ds)
                Me.LoadDataSet(ds)
            End If

            If chBoxBestankar.Checked = True Then
                ds.Clear()
                GVal.g_DatabaseMng.Get_tblTotalAcount_Bestan(ds)
                Me.LoadDataSet(ds)
            End If
        End If

        ' After loading, the row that the grid selects by default is unselected. Nothing is
        ' highlighted until the user clicks, and the context menu handlers exit while the
        ' selection is empty.
        If dGViewTotalAccount.Rows.Count <> 0 Then
            dGViewTotalAccount.SelectedRows(0).Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Converts each row of the first table into a TNeededTotalAccountItems and adds it to the grid
    ''' when it passes the minimum value filter. Any exception, including a missing table or column,
    ''' ends the loop silently and leaves the rows already added.
    ''' </summary>
    Private Sub LoadDataSet(ByRef ds As DataSet)
        Try
            Dim iCount As Integer = ds.Tables(0).Rows.Count

            If iCount = 0 Then
                Exit Sub
            End If

            For i As Integer = 0 To iCount - 1
                Dim neededTotalAccountItems As New TNeededTotalAccountItems

                neededTotalAccountItems.lID = CLng(ds.Tables(0).Rows(i)("ID"))

                If (ds.Tables(0).Rows(i)("CompanyPersonName") IsNot DBNull.Value) Then
                    neededTotalAccountItems.strCompanyPersonName = CStr(ds.Tables(0).Rows(i)("CompanyPersonName"))
                Else
                    ' Null names and quarantine names become empty strings, and a null
                    ' CompanyPersonID becomes -1. That -1 is what the history and compute-again
                    ' menus later read from ColCPID.
                    neededTotalAccountItems.strCompanyPersonName = ""
                End If

                If (ds.Tables(0).Rows(i)("CompanyPersonID") IsNot DBNull.Value) Then
                    neededTotalAccountItems.lCompanyPersonID = CLng(ds.Tables(0).Rows(i)("CompanyPersonID"))
                Else
                    neededTotalAccountItems.lCompanyPersonID = -1
                End If

                If (ds.Tables(0).Rows(i)("QuarintineName") IsNot DBNull.Value) Then
                    neededTotalAccountItems.strQuarintine = CStr(ds.Tables(0).Rows(i)("QuarintineName"))
                Else
                    neededTotalAccountItems.strQuarintine = ""
                End If

                ' TotalAcount is converted without a null check, unlike the columns above it.
                neededTotalAccountItems.lTotalAcount = CLng(ds.Tables(0).Rows(i)("TotalAcount"))

                ' The row is shown when the total is at least m_nMinVal in absolute value. With
                ' m_nMinVal = 1000, 1500 and -1500 pass while 500 and -999 are skipped. With
                ' m_nMinVal = 0, every total passes.
                If (neededTotalAccountItems.lTotalAcount >= m_nMinVal Or _
                    neededTotalAccountItems.lTotalAcount <= -m_nMinVal) Then

                    dGViewTotalAccount.Rows.Add()

                    ' The icon comes from the sign of the total: image 0 for negative, 1 for
                    ' positive and 2 for zero. This keeps the same sign convention the Compute
                    ' methods write.
                    If neededTotalAccountItems.lTotalAcount < 0 Then
                        dGViewTotalAccount.Rows(dGViewTotalAccount.Rows.Count - 1).Cells("ColImage").Value = ImageList1.Images(0) 'negative
                    ElseIf neededTotalAccountItems.lTotalAcount > 0 Then
                        dGViewTotalAccount.Rows(dGViewTotalAccount.Rows.Count - 1).Cells("ColImage").Value = ImageList1.Images(1) 'posetive
                    Else
                        dGViewTotalAccount.Rows(dGViewTotalAccount.Rows.Count - 1).Cells("ColImage").Value = ImageList1.Images(2) '0
                    End If

                    dGViewTotalAccount.Rows(dGViewTotalAccount.Rows.Count - 1).Cells("ColID").Value = neededTotalAccountItems.lID
                    ' The Rows.Count read right after Rows.Add gives a 1-based running number.
                    ' ColumnHeaderMouseClick recomputes it after a sort.
                    dGViewTotalAccount.Rows(dGViewTotalAccount.Rows.Count - 1).Cells("ColVID").Value = dGViewTotalAccount.Rows.Count
                    dGViewTotalAccount.Rows(dGViewTotalAccount.Rows.Count - 1).Cells("ColCPName").Value = neededTotalAccountItems.strCompanyPersonName
                    dGViewTotalAccount.Rows(dGViewTotalAccount.Rows.Count - 1).Cells("ColCPID").Value = neededTotalAccountItems.lCompanyPersonID
                    dGViewTotalAccount.Rows(dGViewTotalAccount.Rows.Count - 1).Cells("ColQuarantine").Value = neededTotalAccountItems.strQuarintine

                    Dim iVal As Long = neededTotalAccountItems.lTotalAcount
                    ' The custom format "###,###" adds thousands separators, so 1234567 becomes
                    ' "1,234,567" and -1500 becomes "-1,500". A zero total yields an empty string,
                    ' because # never prints a lone zero.
                    Dim strVal As String = Format(iVal, "###,###")

                    dGViewTotalAccount.Rows(dGViewTotalAccount.Rows.Count - 1).Cells("ColTotalAcount").Value = strVal

                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Posts every row returned by Get_tblBuyFacture as a negative amount for the seller
    ''' counterparty. Any failure stops the loop silently and leaves the rows already processed.
    ''' </summary>
    Public Sub ComputeBuyFacture()
        Dim dsCPID As New DataSet
        GVal.g_DatabaseMng.Get_tblBuyFacture(dsCPID)
        Try

            Dim iCount As Integer = dsCPID.Tables(0).Rows.Count

            If iCount = 0 Then
                Exit Sub
            End If

            For i As Integer = 0 To iCount - 1
                ' DoEvents lets the form handle pending messages between rows, so the window keeps
                ' repainting during a long run.
                System.Windows.Forms.Application.DoEvents()

                Dim neededTotalAccountItems As New TNeededTotalAccountItems
                Dim bfacture As New TNeededFactureItems

                bfacture.bIsPreFacture = CBool(dsCPID.Tables(0).Rows(i)("IsPre"))
                bfacture.dID = CDec(dsCPID.Tables(0).Rows(i)("FormID"))
                bfacture.bIsDone = CBool(dsCPID.Tables(0).Rows(i)("IsDone"))
                bfacture.lCPID = CLng(dsCPID.Tables(0).Rows(i)("SellerCPID"))
                bfacture.dTotalPrice = CDec(dsCPID.Tables(0).Rows(i)("TotalPrice"))

                ' Get_tblCompanyPerson_tblQuantine receives the items object together with the
                ' seller id. Amount and date are set afterwards.
                GVal.g_DatabaseMng.Get_tblCompanyPerson_tblQuantine(neededTotalAccountItems, bfacture.lCPID)
                Dim pc As New System.Globalization.PersianCalendar
                ' The Persian calendar parts are joined without zero padding, so single-digit
                ' months, days, hours, minutes and seconds stay one digit.
                neededTotalAccountItems.strDate = pc.GetYear(Now()) & "/" & pc.GetMonth(Now()) & "/" & pc.GetDayOfMonth(Now()) & " " & pc.GetHour(Now()) & ":" & pc.GetMinute(Now()) & ":" & pc.GetSecond(Now())

                If bfacture.bIsPreFacture = False Then
                    ' CLng rounds the Decimal price to even, so 2.5 becomes 2 and 3.5 becomes 4.
                    ' The buy total is then stored negated.
                    Dim ltotalprice As Long = CLng(bfacture.dTotalPrice)
                    neededTotalAccountItems.lTotalAcount = -(ltotalprice)
                    ' IsDone becomes whatever Set_tblTotalAcount returns, so a row that fails to
                    ' post is written back with False.
                    bfacture.bIsDone = GVal.g_DatabaseMng.Set_tblTotalAcount(neededTotalAccountItems)
                Else
                    ' Pre-invoices are never posted but are still flagged True.
                    bfacture.bIsDone = True 'free flag
                End If

                GVal.g_DatabaseMng.Set_IsDone("tblSTORE_BuyFacture", bfacture.dID, bfacture.bIsDone)
            Next

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Mirrors ComputeBuyFacture for sell invoices. It keys on PurchaserCPID and posts the price as
    ''' a positive amount, so buys and sells for the same counterparty offset each other.
    ''' </summary>
    Public Sub ComputeSellFacture()
        Dim dsCPID As New DataSet
        GVal.g_DatabaseMng.Get_tblSellFacture(dsCPID)
        Try

            Dim iCount As Integer = dsCPID.Tables(0).Rows.Count

            If iCount = 0 Then
                Exit Sub
            End If

            For i As Integer = 0 To iCount - 1
                System.Windows.Forms.Application.DoEvents()

                Dim neededTotalAccountItems As New TNeededTotalAccountItems
                Dim bfacture As New TNeededFactureItems

                bfacture.bIsPreFacture = CBool(dsCPID.Tables(0).Rows(i)("IsPre"))
                bfacture.dID = CDec(dsCPID.Tables(0).Rows(i)("FormID"))
                bfacture.bIsDone = CBool(dsCPID.Tables(0).Rows(i)("IsDone"))
                bfacture.lCPID = CLng(dsCPID.Tables(0).Rows(i)("PurchaserCPID"))
                bfacture.dTotalPrice = CDec(dsCPID.Tables(0).Rows(i)("TotalPrice"))

                GVal.g_DatabaseMng.Get_tblCompanyPerson_tblQuantine(neededTotalAccountItems, bfacture.lCPID)
                Dim pc As New System.Globalization.PersianCalendar
                neededTotalAccountItems.strDate = pc.GetYear(Now()) & "/" & pc.GetMonth(Now()) & "/" & pc.GetDayOfMonth(Now()) & " " & pc.GetHour(Now()) & ":" & pc.GetMinute(Now()) & ":" & pc.GetSecond(Now())

                If bfacture.bIsPreFacture = False Then
                    Dim ltotalprice As Long = CLng(bfacture.dTotalPrice)
                    neededTotalAccountItems.lTotalAcount = ltotalprice
                    bfacture.bIsDone = GVal.g_DatabaseMng.Set_tblTotalAcount(neededTotalAccountItems)
                Else
                    bfacture.bIsDone = True 'free flag
                End If

                GVal.g_DatabaseMng.Set_IsDone("tblSTORE_SellFacture", bfacture.dID, bfacture.bIsDone)
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Posts finance forms with cash, cheque and transfer summed. Each null part counts as zero, so
    ''' cash 100, cheque null and transfer 50 give 150.
    ''' </summary>
    Public Sub ComputeFinanceForm()
        Dim dsCPID As New DataSet
        GVal.g_DatabaseMng.Get_tblFinanceForm(dsCPID)

        Try

            Dim iCount As Integer = dsCPID.Tables(0).Rows.Count

            If iCount = 0 Then
                Exit Sub
            End If

            For i As Integer = 0 To iCount - 1
                System.Windows.Forms.Application.DoEvents()

                Dim neededTotalAccountItems As New TNeededTotalAccountItems
                Dim ffacture As New TNeededFinanceFormItems

                ffacture.dID = CDec(dsCPID.Tables(0).Rows(i)("FormID"))
                ffacture.bIsDone = CBool(dsCPID.Tables(0).Rows(i)("IsDone"))
                ffacture.lCPID = CLng(dsCPID.Tables(0).Rows(i)("CPID"))

                If (dsCPID.Tables(0).Rows(i)("TotalCash") IsNot DBNull.Value) Then
                    ffacture.dTotalCash = CDec(dsCPID.Tables(0).Rows(i)("TotalCash"))
                Else
                    ffacture.dTotalCash = 0
                End If

                If (dsCPID.Tables(0).Rows(i)("TotalCheque") IsNot DBNull.Value) Then
                    ffacture.dTotalCheque = CDec(dsCPID.Tables(0).Rows(i)("TotalCheque"))
                Else
                    ffacture.dTotalCheque = 0
                End If

                If (dsCPID.Tables(0).Rows(i)("TotalTransfer") IsNot DBNull.Value) Then
                    ffacture.dTotalTransfer = CDec(dsCPID.Tables(0).Rows(i)("TotalTransfer"))
                Else
                    ffacture.dTotalTransfer = 0
                End If

                ' A null CallType stays an empty string and falls into the last branch, which
                ' posts a zero amount.
                Dim stCallType As String = ""
                If (dsCPID.Tables(0).Rows(i)("CallType") IsNot DBNull.Value) Then
                    stCallType = CStr(dsCPID.Tables(0).Rows(i)("CallType"))
                End If

                Dim ltotalprice As Long = CLng(ffacture.dTotalCash + ffacture.dTotalCheque + ffacture.dTotalTransfer)

                ' The "Input" test comes first, so a CallType containing both words is posted as
                ' input, negated. "Output" is positive, and any other value is posted as 0.
                If stCallType.Contains("Input") Then
                    ffacture.fType = TFinanceType.input
                    neededTotalAccountItems.lTotalAcount = -(ltotalprice)
                ElseIf stCallType.Contains("Output") Then
                    ffacture.fType = TFinanceType.output
                    neededTotalAccountItems.lTotalAcount = ltotalprice
                Else
                    ffacture.fType = TFinanceType.none
                    neededTotalAccountItems.lTotalAcount = 0
                End If

                GVal.g_DatabaseMng.Get_tblCompanyPerson_tblQuantine(neededTotalAccountItems, ffacture.lCPID)
                Dim pc As New System.Globalization.PersianCalendar
                neededTotalAccountItems.strDate = pc.GetYear(Now()) & "/" & pc.GetMonth(Now()) & "/" & pc.GetDayOfMonth(Now()) & " " & pc.GetHour(Now()) & ":" & pc.GetMinute(Now()) & ":" & pc.GetSecond(Now())

                ' Unlike invoices, every finance form is passed to Set_tblTotalAcount, including
                ' the zero-amount case.
                ffacture.bIsDone = GVal.g_DatabaseMng.Set_tblTotalAcount(neededTotalAccountItems)
                GVal.g_DatabaseMng.Set_IsDone("tblSTORE_FinanceForm", ffacture.dID, ffacture.bIsDone)
            Next
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Per-counterparty variant used during rebuilds. It has no DoEvents, and it reads the
    ''' remaining columns only for rows that are not pre-invoices.
    ''' </summary>
    Public Sub ComputeBuyFacture(ByVal icpID As Integer)
        Dim dsCPID As New DataSet
        GVal.g_DatabaseMng.Get_tblBuyFacture(dsCPID, icpID)
        Try

            Dim iCount As Integer = dsCPID.Tables(0).Rows.Count

            If iCount = 0 Then
                Exit Sub
            End If

            For i As Integer = 0 To iCount - 1

                Dim neededTotalAccountItems As New TNeededTotalAccountItems
                Dim bfacture As New TNeededFactureItems

                bfacture.bIsPreFacture = CBool(dsCPID.Tables(0).Rows(i)("IsPre"))
                If bfacture.bIsPreFacture = False Then
                    bfacture.dID = CDec(dsCPID.Tables(0).Rows(i)("FormID"))
                    bfacture.bIsDone = CBool(dsCPID.Tables(0).Rows(i)("IsDone"))
                    bfacture.lCPID = CLng(dsCPID.Tables(0).Rows(i)("SellerCPID"))
                    bfacture.dTotalPrice = CDec(dsCPID.Tables(0).Rows(i)("TotalPrice"))

                    GVal.g_DatabaseMng.Get_tblCompanyPerson_tblQuantine(neededTotalAccountItems, bfacture.lCPID)
                    Dim pc As New System.Globalization.PersianCalendar
                    neededTotalAccountItems.strDate = pc.GetYear(Now()) & "/" & pc.GetMonth(Now()) & "/" & pc.GetDayOfMonth(Now()) & " " & pc.GetHour(Now()) & ":" & pc.GetMinute(Now()) & ":" & pc.GetSecond(Now())

                    Dim ltotalprice As Long = CLng(bfacture.dTotalPrice)
                    neededTotalAccountItems.lTotalAcount = -(ltotalprice)
                    bfacture.bIsDone = GVal.g_DatabaseMng.Set_tblTotalAcount(neededTotalAccountItems)
                Else
                    bfacture.bIsDone = True 'free flag
                End If

                ' Pre-invoice rows reach Set_IsDone with dID never read from the row.
                GVal.g_DatabaseMng.Set_IsDone("tblSTORE_BuyFacture", bfacture.dID, bfacture.bIsDone)
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Per-counterparty sell variant. Non-pre rows post a positive price, and pre-invoice rows are
    ''' flagged True without reading their other columns.
    ''' </summary>
    Public Sub ComputeSellFacture(ByVal icpID As Integer)
        Dim dsCPID As New DataSet
        GVal.g_DatabaseMng.Get_tblSellFacture(dsCPID, icpID)
        Try

            Dim iCount As Integer = dsCPID.Tables(0).Rows.Count

            If iCount = 0 Then
                Exit Sub
            End If

            For i As Integer = 0 To iCount - 1

                Dim neededTotalAccountItems As New TNeededTotalAccountItems
                Dim bfacture As New TNeededFactureItems

                bfacture.bIsPreFacture = CBool(dsCPID.Tables(0).Rows(i)("IsPre"))
                If bfacture.bIsPreFacture = False Then
                    bfacture.dID = CDec(dsCPID.Tables(0).Rows(i)("FormID"))
                    bfacture.bIsDone = CBool(dsCPID.Tables(0).Rows(i)("IsDone"))
                    bfacture.lCPID = CLng(dsCPID.Tables(0).Rows(i)("PurchaserCPID"))
                    bfacture.dTotalPrice = CDec(dsCPID.Tables(0).Rows(i)("TotalPrice"))

                    GVal.g_DatabaseMng.Get_tblCompanyPerson_tblQuantine(neededTotalAccountItems, bfacture.lCPID)
                    Dim pc As New System.Globalization.PersianCalendar
                    neededTotalAccountItems.strDate = pc.GetYear(Now()) & "/" & pc.GetMonth(Now()) & "/" & pc.GetDayOfMonth(Now()) & " " & pc.GetHour(Now()) & ":" & pc.GetMinute(Now()) & ":" & pc.GetSecond(Now())

                    Dim ltotalprice As Long = CLng(bfacture.dTotalPrice)
                    neededTotalAccountItems.lTotalAcount = ltotalprice
                    bfacture.bIsDone = GVal.g_DatabaseMng.Set_tblTotalAcount(neededTotalAccountItems)
                Else
                    bfacture.bIsDone = True 'free flag
                End If

                GVal.g_DatabaseMng.Set_IsDone("tblSTORE_SellFacture", bfacture.dID, bfacture.bIsDone)
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Per-counterparty finance variant with the same null-to-zero sums and the same Input, Output
    ''' or zero sign rule as the parameterless version.
    ''' </summary>
    Public Sub ComputeFinanceForm(ByVal icpID As Integer)
        Dim dsCPID As New DataSet
        GVal.g_DatabaseMng.Get_tblFinanceForm(dsCPID, icpID)

        Try

            Dim iCount As Integer = dsCPID.Tables(0).Rows.Count

            If iCount = 0 Then
                Exit Sub
            End If

            For i As Integer = 0 To iCount - 1
                Dim neededTotalAccountItems As New TNeededTotalAccountItems
                Dim ffacture As New TNeededFinanceFormItems

                ffacture.dID = CDec(dsCPID.Tables(0).Rows(i)("FormID"))
                ffacture.bIsDone = CBool(dsCPID.Tables(0).Rows(i)("IsDone"))
                ffacture.lCPID = CLng(dsCPID.Tables(0).Rows(i)("CPID"))

                If (dsCPID.Tables(0).Rows(i)("TotalCash") IsNot DBNull.Value) Then
                    ffacture.dTotalCash = CDec(dsCPID.Tables(0).Rows(i)("TotalCash"))
                Else
                    ffacture.dTotalCash = 0
                End If

                If (dsCPID.Tables(0).Rows(i)("TotalCheque") IsNot DBNull.Value) Then
                    ffacture.dTotalCheque = CDec(dsCPID.Tables(0).Rows(i)("TotalCheque"))
                Else
                    ffacture.dTotalCheque = 0
                End If

                If (dsCPID.Tables(0).Rows(i)("TotalTransfer") IsNot DBNull.Value) Then
                    ffacture.dTotalTransfer = CDec(dsCPID.Tables(0).Rows(i)("TotalTransfer"))
                Else
                    ffacture.dTotalTransfer = 0
                End If

                Dim stCallType As String = ""
                If (dsCPID.Tables(0).Rows(i)("CallType") IsNot DBNull.Value) Then
                    stCallType = CStr(dsCPID.Tables(0).Rows(i)("CallType"))
                End If

                Dim ltotalprice As Long = CLng(ffacture.dTotalCash + ffacture.dTotalCheque + ffacture.dTotalTransfer)

                If stCallType.Contains("Input") Then
                    ffacture.fType = TFinanceType.input
                    neededTotalAccountItems.lTotalAcount = -(ltotalprice)
                ElseIf stCallType.Contains("Output") Then
                    ffacture.fType = TFinanceType.output
                    neededTotalAccountItems.lTotalAcount = ltotalprice
                Else
                    ffacture.fType = TFinanceType.none
                    neededTotalAccountItems.lTotalAcount = 0
                End If

                GVal.g_DatabaseMng.Get_tblCompanyPerson_tblQuantine(neededTotalAccountItems, ffacture.lCPID)
                Dim pc As New System.Globalization.PersianCalendar
                neededTotalAccountItems.strDate = pc.GetYear(Now()) & "/" & pc.GetMonth(Now()) & "/" & pc.GetDayOfMonth(Now()) & " " & pc.GetHour(Now()) & ":" & pc.GetMinute(Now()) & ":" & pc.GetSecond(Now())

                ffacture.bIsDone = GVal.g_DatabaseMng.Set_tblTotalAcount(neededTotalAccountItems)
                GVal.g_DatabaseMng.Set_IsDone("tblSTORE_FinanceForm", ffacture.dID, ffacture.bIsDone)
            Next
        Catch ex As Exception

        End Try


    End Sub

#Region "Search"

    ''' <summary>
    ''' The minimum value is parsed before anything else, so text that is not numeric throws here,
    ''' before any table call or computation.
    ''' </summary>
    Private Sub OnProcess()
        Me.SaveMinValToXml()

        GVal.g_DatabaseMng.Create_tblSTORE_TotalAcount()
        ' Buy, sell and finance postings run in this order, and the grid is refilled only after
        ' all three are written.
        ComputeBuyFacture()
        ComputeSellFacture()
        ComputeFinanceForm()

        dGViewTotalAccount.Rows.Clear()
        LoadTotalAccount()

    End Sub

    ''' <summary>
    ''' Drop_tblSTORE_TotalAcount is called before the grid is cleared. Callers that need the table
    ''' again call Create_tblSTORE_TotalAcount afterwards, as GetCPIDOftblTotalAcount does.
    ''' </summary>
    Private Sub OnClear()
        GVal.g_DatabaseMng.Drop_tblSTORE_TotalAcount()
        dGViewTotalAccount.Rows.Clear()
    End Sub

    Private Sub OnSearch()
        ' An empty search box leaves the current grid untouched.
        If txtSearch.Text = "" Then
            Exit Sub
        End If

        dGViewTotalAccount.Rows.Clear()
        Dim ds As New DataSet

        ' The three check-box states are passed to the search, and the results go through
        ' LoadDataSet, so the minimum value filter applies to them as well.
        GVal.g_DatabaseMng.Search_tblSTORE_TotalAcount(txtSearch.Text, ds, Me.chBoxTasfeh.Checked, Me.chBoxBedehkar.Checked, Me.chBoxBestankar.Checked)
        LoadDataSet(ds)
    End Sub

    ''' <summary>
    ''' Rebuilds all totals. It drops and recreates the table, fetches the counterparty ids, then
    ''' for each id resets the three IsDone flags and recomputes. It uses the current m_nMinVal and
    ''' does not parse the text box again.
    ''' </summary>
    Private Sub GetCPIDOftblTotalAcount()
        Dim dsCPID As New DataSet
        Me.OnClear()
        Dim lCPID As Integer
        GVal.g_DatabaseMng.Create_tblSTORE_TotalAcount()

        Dim f As New frmWait
        f.Show()
        f.ProgressIndicator.Value = 20
        f.Refresh()
        ' The sleeps between progress steps keep each value visible on the wait window. They add
        ' about three seconds to every rebuild.
        System.Threading.Thread.Sleep(500)

        GVal.g_DatabaseMng.GetCPIDOFCompanyPersonQuarantine(dsCPID)
        f.ProgressIndicator.Value = 40
        f.Refresh()
        System.Threading.Thread.Sleep(500)

        Dim iCount As Integer = dsCPID.Tables(0).Rows.Count

        ' With no counterparties, the wait window is hidden and the grid stays empty, because
        ' OnClear already cleared it.
        If iCount = 0 Then
            f.Hide()
            Exit Sub
        End If

        dGViewTotalAccount.Rows.Clear()
        f.Refresh()
        f.ProgressIndicator.Value = 60
        System.Threading.Thread.Sleep(1000)
        For i As Integer = 0 To iCount - 1
            ' Only the first column of each row is read, as the id. CInt fails if that value is
            ' not an integer.
            lCPID = CInt(dsCPID.Tables(0).Rows(i)(0).ToString)

            ' The flags are reset to False before the compute calls, which then write a fresh
            ' IsDone value for each source row they return.
            GVal.g_DatabaseMng.Set_IsDone_CP_BuyFacture(lCPID, False)
            GVal.g_DatabaseMng.Set_IsDone_CP_FinanceForm(lCPID, False)
            GVal.g_DatabaseMng.Set_IsDone_CP_SellFacture(lCPID, False)

            ' For each counterparty the order is buy, finance, sell.
            Me.ComputeBuyFacture(lCPID)
            Me.ComputeFinanceForm(lCPID)
            Me.ComputeSellFacture(lCPID)

        Next

        f.Refresh()
        f.ProgressIndicator.Value = 80
        System.Threading.Thread.Sleep(1000)
        ' LoadTotalAccount adds rows under the current check-box filter and minimum value.
        Me.LoadTotalAccount()

        f.Refresh()
        f.ProgressIndicator.Value = 100
        f.Hide()
    End Sub

#End Region

    ''' <summary>
    ''' Runs the same sequence as the initial load.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnProcess()
    End Sub

    ''' <summary>
    ''' This button performs the full rebuild, not a plain clear.
    ''' </summary>
    Private Sub btnCleare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCleare.Click
        GetCPIDOftblTotalAcount()
    End Sub

    Private Sub bbtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bbtnSearch.Click
        OnSearch()

    End Sub

    ''' <summary>
    ''' Enter in the search box behaves like the search button.
    ''' </summary>
    Private Sub txtSearch_KeyDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If (e.KeyCode = Keys.Enter) Then

            OnSearch()
        End If

    End Sub

    ''' <summary>
    ''' Clicks on the header row carry RowIndex -1 and are ignored. Any mouse button, including the
    ''' one that opens the context menu, leaves exactly the clicked row selected.
    ''' </summary>
    Private Sub dGViewTotalAccount_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dGViewTotalAccount.CellMouseDown
        If (e.RowIndex > -1) Then
            ' The upper bound is evaluated once. Each pass unselects SelectedRows(0), which
            ' shrinks the collection, so the loop runs exactly as many times as there were
            ' selected rows.
            For i As Integer = 0 To dGViewTotalAccount.SelectedRows.Count - 1
                dGViewTotalAccount.SelectedRows(0).Selected = False
            Next i
            dGViewTotalAccount.Rows(e.RowIndex).Selected = True

        End If
    End Sub

    ''' <summary>
    ''' Enter in the minimum-value box repeats the OnProcess sequence, so a new threshold triggers a
    ''' full posting pass before the grid is refilled.
    ''' </summary>
    Private Sub TxtBoxMinVal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBoxMinVal.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            Me.SaveMinValToXml()

            GVal.g_DatabaseMng.Create_tblSTORE_TotalAcount()
            ComputeBuyFacture()
            ComputeSellFacture()
            ComputeFinanceForm()

            dGViewTotalAccount.Rows.Clear()
            LoadTotalAccount()
        End If
    End Sub

    ''' <summary>
    ''' Only parses the text box into the Shared field. Integer.Parse throws FormatException on
    ''' empty or non-numeric text and OverflowException outside the Integer range.
    ''' </summary>
    Private Sub SaveMinValToXml()
        m_nMinVal = Integer.Parse(TxtBoxMinVal.Text)

    End Sub

    ''' <summary>
    ''' Opens the history form for the selected row's counterparty, passing the same shared
    ''' credentials. A row whose CompanyPersonID was null passes "-1".
    ''' </summary>
    Private Sub historyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles historyToolStripMenuItem.Click

        If (dGViewTotalAccount.SelectedRows.Count = 0) Then
            Exit Sub
        End If

        ' The selection set by CellMouseDown decides which counterparty is shown.
        Dim strCPID As String = dGViewTotalAccount.SelectedRows(0).Cells("ColCPID").Value.ToString()
        Dim f As New ObraRix.frmAccountHistory(Con, User, Pass, strCPID)
        f.Show()
    End Sub

    ''' <summary>
    ''' Recomputes one counterparty. It resets that counterparty's IsDone flags, deletes its total
    ''' row by ID, reposts its buy, finance and sell rows, and reloads the grid.
    ''' </summary>
    Private Sub ComputeAgainToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComputeAgainToolStripMenuItem.Click

        If (dGViewTotalAccount.SelectedRows.Count = 0) Then
            Exit Sub
        End If

        Dim str As String
        ' ID and CPID are both parsed with Integer.Parse, although LoadDataSet stored them as
        ' Long.
        str = dGViewTotalAccount.SelectedRows(0).Cells("colID").Value.ToString()
        Dim lID As Integer = Integer.Parse(str)

        str = dGViewTotalAccount.SelectedRows(0).Cells("ColCPID").Value.ToString()
        Dim lCPID As Integer = Integer.Parse(str)

        GVal.g_DatabaseMng.Set_IsDone_CP_BuyFacture(lCPID, False)
        GVal.g_DatabaseMng.Set_IsDone_CP_SellFacture(lCPID, False)
        GVal.g_DatabaseMng.Set_IsDone_CP_FinanceForm(lCPID, False)

        ' The old total row is deleted only after the flags are reset, and the per-id Compute
        ' calls that follow write the new postings.
        GVal.g_DatabaseMng.Delete_tblTotalAccount(lID)
        Me.ComputeBuyFacture(lCPID)
        Me.ComputeFinanceForm(lCPID)
        Me.ComputeSellFacture(lCPID)

        ' The grid is cleared first because LoadTotalAccount only appends.
        dGViewTotalAccount.Rows.Clear()
        LoadTotalAccount()
    End Sub


    ''' <summary>
    ''' Each check box reloads immediately. The grid is cleared because LoadTotalAccount appends the
    ''' ticked categories to the existing rows.
    ''' </summary>
    Private Sub chBoxTasfeh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chBoxTasfeh.Click
        dGViewTotalAccount.Rows.Clear()
        LoadTotalAccount()
    End Sub

    Private Sub chBoxBedehkar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chBoxBedehkar.Click
        dGViewTotalAccount.Rows.Clear()
        LoadTotalAccount()
    End Sub

    Private Sub chBoxBestankar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chBoxBestankar.Click
        dGViewTotalAccount.Rows.Clear()
        LoadTotalAccount()
    End Sub
    ''' <summary>
    ''' After a header click sorts the grid, ColVID is renumbered 1..n in display order. The number
    ''' assigned at load no longer matches once rows are reordered.
    ''' </summary>
    Private Sub dGViewTotalAccount_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dGViewTotalAccount.ColumnHeaderMouseClick
        If (dGViewTotalAccount.Rows.Count = 0) Then
            Exit Sub
        End If

        For i As Integer = 0 To dGViewTotalAccount.Rows.Count - 1
            dGViewTotalAccount.Rows(i).Cells("ColVID").Value = i + 1
        Next

    End Sub

    Private Sub dGViewTotalAccount_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dGViewTotalAccount.CellContentClick

    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub
End Class
