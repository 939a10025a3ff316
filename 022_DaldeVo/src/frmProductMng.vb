''' <summary>
''' Keeps a stock summary table of components and products up to date and shows it in a grid. The
''' constructor checks the user and Load checks the licence. OnProcess then calls the two Create
''' methods, seeds one summary row per group item through GetAllComPro, and folds in buy invoices,
''' store in/out forms, produce forms, pack forms and sell invoices. Each pass turns a live source
''' row into a signed count change through g_DatabaseMng.Update_tblTotalProduct, writes a
''' serial-history entry, and mostly stores the update's Boolean result as a done flag. The
''' per-stuff overloads redo these passes for one StuffID after its flags are reset, either for
''' every group item (clear button) or for the selected row (menu). LoadTotalProduct fills the grid
''' from the summary table, and FillLastCheckStore colours each row by the age of its last store
''' check.
''' </summary>
Public Class frmProductMng

#Region "**************   PUBLIC DECLARATIONS   ***************"

    ''' <summary>
    ''' Connection string given to the constructor and later handed to the licence check in Load;
    ''' being Shared, a newer instance replaces it for all instances.
    ''' </summary>
    Public Shared Con As String
    ''' <summary>
    ''' User ID handed to CheckUser in the constructor; Shared like Con, so the last constructed
    ''' form's value is the one held.
    ''' </summary>
    Public Shared User As Integer
    ''' <summary>
    ''' Password handed to CheckUser together with User; Shared, so it stays in memory for the life
    ''' of the process.
    ''' </summary>
    Public Shared Pass As String
    ''' <summary>
    ''' Set to True by both ComputePackForm overloads when they reach their last row, and passed as
    ''' the second argument of every Update_tblTotalProduct call those two methods make. No method
    ''' in this class sets it back to False, so after one pack pass has finished, later pack passes
    ''' pass True from their first row.
    ''' </summary>
    Public Shared C_WithoutPack As Boolean

    ''' <summary>
    ''' Points at the most recently constructed form; it is set before the user check, so it refers
    ''' to the instance even when that check fails.
    ''' </summary>
    Public Shared globalform As frmProductMng

#End Region

#Region " New "

    ''' <summary>
    ''' Stores the credentials in the Shared fields, creates the global g_DatabaseMng, and lets
    ''' CheckUser decide whether the designer controls are built. InitializeComponent runs only when
    ''' CheckUser returns True, so on the failure path none of the form's controls exist.
    ''' </summary>
    Public Sub New(ByVal Connection As String, ByVal UserID As Integer, ByVal Password As String)

        Con = Connection
        Pass = Password
        User = UserID
        globalform = Me

        ' Must be created here, before CheckUser and before Load, because every data step in this
        ' class goes through g_DatabaseMng; assigning a new one replaces whatever instance the
        ' global held.
        g_DatabaseMng = New clsDatabaseManager

        Dim nResult As Boolean
        nResult = g_DatabaseMng.CheckUser(User, Pass)
        If nResult = True Then
            'if user name and password are ok user can work with this form
            InitializeComponent()
        Else
            MsgBox("Incorrect UserName or Password")
            ' if user can not verify shuld close this form and go to login form
            Me.Close()
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Shows a wait form and raises its progress bar by 10 ten times with half-second pauses, so it
    ''' blocks the UI thread for about five seconds and ends at 100 when the bar starts from 0, then
    ''' hides and disposes the form.
    ''' </summary>
    Private Sub theLongRunningTask()
        Dim simpleFrmWait As New frmWait
        simpleFrmWait.Show()
        simpleFrmWait.Refresh()

        Dim i As Integer = 1
        Do While (i <= 10)

            simpleFrmWait.ProgressIndicator.Value += 10
            System.Threading.Thread.Sleep(500)
            i += 1

        Loop
        simpleFrmWait.Hide()
        simpleFrmWait.Dispose()
    End Sub

    ''' <summary>
    ''' Runs on every open: licence check, admin-only clear button, both filter boxes ticked,
    ''' caption set, then a full OnProcess pass that blocks until the grid has been filled and
    ''' coloured.
    ''' </summary>
    Private Sub frmProductMng_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If TFLicenceGeneralTools.clsCheck.CheckIMS3(Con, True) = False Then
            ' Use BeginInvoke to close the form after it has completely loaded.
            Me.BeginInvoke(New MethodInvoker(AddressOf CloseMe))
            ' Returning here skips OnProcess, so no stock table is created or changed when the
            ' licence check fails.
            Exit Sub
        End If

        Dim nVersion As String
        ' btnCleare starts the full drop-and-rebuild in GetStuffIdOftblTotalProduct, so it is
        ' enabled only when g_User.bAdmin is True.
        If g_User.bAdmin = True Then
            Me.btnCleare.Enabled = True
        Else
            Me.btnCleare.Enabled = False
        End If

        ' With both boxes ticked, the first LoadTotalProduct call takes its combined branch and
        ' shows components and products together.
        Me.ChBoxComponent.Checked = True
        Me.ChBoxProduct.Checked = True
        Dim oVer As New NorvivexShowVerion.Version
        ' The window caption becomes a fixed caption string followed by the version text returned
        ' for "DaldeVo".
        nVersion = oVer.VersionCaption("DaldeVo").ToString
        Me.Text = "   وضعیت محصولات    نسخه:  " & nVersion


        OnProcess()

    End Sub
    ''' <summary>
    ''' Target of the BeginInvoke in Load; because the call is posted through the message queue,
    ''' Close runs only after the Load handler has returned.
    ''' </summary>
    Private Sub CloseMe()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Full rebuild behind the clear button. It drops and recreates both tables and reseeds the
    ''' summary rows. For each group item it then resets four done flags, calls
    ''' Delete_tblProductAccount and reruns the per-stuff passes before reloading the grid. The wait
    ''' form moves through 20, 40, 60, 80 and 100 with fixed sleeps in between.
    ''' </summary>
    Private Sub GetStuffIdOftblTotalProduct()
        Dim dsResult As New DataSet
        Dim nStuffID As Integer

        ' OnClear drops both tables and empties the grid, so the two Create calls must stay after
        ' it and before GetAllComPro writes summary rows.
        OnClear()

        g_DatabaseMng.Create_tblSTORE_TotalProduct()
        g_DatabaseMng.Create_tblSTORE_SNHistory()

        Dim FrmWait As New frmWait
        FrmWait.Show()

        FrmWait.ProgressIndicator.Value = 20
        FrmWait.Refresh()
        Threading.Thread.Sleep(500)

        ' GetAllComPro reads the group list for seeding; the next call reads it again into
        ' dsResult, which drives the per-stuff loop below.
        GetAllComPro()
        g_DatabaseMng.Get_tblIMSGroupComponentProduct(dsResult)
        FrmWait.ProgressIndicator.Value = 40
        FrmWait.Refresh()
        Threading.Thread.Sleep(500)

        Dim nCount As Integer = dsResult.Tables(0).Rows.Count
        ' An empty group list ends the rebuild here, before any flag is reset or the grid
        ' reloaded, so the grid stays empty after OnClear.
        If nCount = 0 Then Return

        FrmWait.Refresh()
        FrmWait.ProgressIndicator.Value = 60
        Threading.Thread.Sleep(1000)

        For i As Integer = 0 To nCount - 1

            ' The first column of each group row is taken as the stuff ID; its string is converted
            ' to Integer implicitly and throws on a non-numeric value.
            nStuffID = dsResult.Tables(0).Rows(i)(0).ToString
            ' Done flags for this stuff are cleared first so that the per-stuff passes below can
            ' set them again from their own update results.
            g_DatabaseMng.Set_IsDone_Stuff_BuyFacture(nStuffID, False)
            g_DatabaseMng.Set_IsDone_Stuff_SellFacture(nStuffID, False)
            g_DatabaseMng.Set_IsDone_Stuff_IOFacture(nStuffID, False)
            g_DatabaseMng.Set_IsDone_Stuff_PackForm(nStuffID, False)
            g_DatabaseMng.Delete_tblProductAccount(nStuffID)
            ' Per-stuff order here is buy, IO, sell, produce, pack; OnProcess uses buy, IO,
            ' produce, pack, sell, and ComputeAgain uses buy, sell, IO, produce, pack.
            ComputeBuyFacture(nStuffID)
            ComputeIOFacture(nStuffID)
            ComputeSellFacture(nStuffID)
            ComputeProduceForm(nStuffID)
            ComputePackForm(nStuffID)
        Next

        FrmWait.Refresh()
        FrmWait.ProgressIndicator.Value = 80
        Threading.Thread.Sleep(1000)

        ' LoadTotalProduct appends rows, and OnClear emptied the grid at the start, so rows are
        ' not shown twice.
        LoadTotalProduct()

        FrmWait.Refresh()
        FrmWait.ProgressIndicator.Value = 100
        FrmWait.Hide()

    End Sub

    ''' <summary>
    ''' Fills the grid from the summary table according to the two filter boxes. Both ticked reads
    ''' the whole table in one query; otherwise the component list or the product list is read. With
    ''' neither ticked nothing is read. Rows are appended, so callers clear the grid first.
    ''' </summary>
    Private Sub LoadTotalProduct()

        Dim dsTemp As New DataSet

        If Me.ChBoxComponent.Checked = True And Me.ChBoxProduct.Checked = True Then
            g_DatabaseMng.Get_tblTotalProduct(dsTemp)
            LoadDataSet(dsTemp)
        Else
            ' In this branch at most one box is ticked, so at most one of the two lists is loaded.
            If Me.ChBoxComponent.Checked = True Then
                dsTemp.Clear()
                g_DatabaseMng.Get_tblTotalProduct_Component(dsTemp)
                LoadDataSet(dsTemp)
            End If
            If Me.ChBoxProduct.Checked = True Then
                dsTemp.Clear()
                g_DatabaseMng.Get_tblTotalProduct_Product(dsTemp)
                LoadDataSet(dsTemp)
            End If
        End If

        ' Runs even when nothing was loaded, walking whatever rows the grid holds at this point.
        FillLastCheckStore()

        If Me.dGViewTotalProduct.Rows.Count = 0 Then Return

    End Sub
    ''' <summary>
    ''' Fills the last-check column from Get_LastCheckStore and paints each row LightSalmon when
    ''' there is no check or the check is stale, and white otherwise. A check counts as fresh only
    ''' when it falls in the current Persian year and month and is at most 10 days old.
    ''' </summary>
    Private Sub FillLastCheckStore()

        Dim nCount As Integer = Me.dGViewTotalProduct.Rows.Count
        Dim lStuffID As Long
        For i As Integer = 0 To nCount - 1
            ' The cell value is converted to Long implicitly; an empty or non-numeric ColStuffID
            ' throws, and this method has no handler.
            lStuffID = Me.dGViewTotalProduct.Rows(i).Cells("ColStuffID").Value

            Dim strdate As String = g_DatabaseMng.Get_LastCheckStore(lStuffID)

            Dim bNone As Boolean = False
            ' An empty string means no recorded check, so the cell is blanked and the row is
            ' flagged.
            If strdate = "" Then
                Me.dGViewTotalProduct.Rows(i).Cells("ColLastCheckStore").Value = ""
                bNone = True
            Else
                Me.dGViewTotalProduct.Rows(i).Cells("ColLastCheckStore").Value = strdate

                ' The text is expected as year/month/day, optionally followed by a space and more
                ' text; only the part before the first space is split on "/".
                Dim words As String() = strdate.Split(New Char() {" "c})
                Dim words2 As String() = words(0).Split(New Char() {"/"c})

                ' Today is read in the Persian calendar, so the stored date must use the same
                ' calendar for the year and month comparisons to mean anything.
                Dim PC As New System.Globalization.PersianCalendar
                Dim nYear As Integer = PC.GetYear(Now)
                Dim nMonth As Integer = PC.GetMonth(Now)
                Dim nDay As Integer = PC.GetDayOfMonth(Now)


                ' Integer.Parse throws on a piece that is not a number, and the index throws when
                ' there are fewer than three pieces; neither is caught here.
                Dim nCheckYear As Integer = Integer.Parse(words2(0))
                Dim nCheckMonth As Integer = Integer.Parse(words2(1))
                Dim nCheckDay As Integer = Integer.Parse(words2(2))

                ' Worked example: with today on day 25, a check on day 15 gives 10, which is not
                ' over 10, so the row is white; day 14 gives 11 and the row turns salmon. A check
                ' in any other month or year is flagged whatever the gap, so a check on the last
                ' day of the previous month is flagged the next day.
                If nYear = nCheckYear Then
                    If nMonth = nCheckMonth Then
                        If (nDay - nCheckDay) > 10 Then
                            bNone = True
                        End If
                    Else
                        bNone = True
                    End If

                Else
                    bNone = True
                End If

            End If

            If bNone = True Then
                Me.dGViewTotalProduct.Rows(i).DefaultCellStyle.BackColor = Color.LightSalmon
            Else
                Me.dGViewTotalProduct.Rows(i).DefaultCellStyle.BackColor = Color.White

            End If


        Next

    End Sub
    ''' <summary>
    ''' Appends one grid row per row of ds.Tables(0), reading columns by name, and puts a
    ''' placeholder in the last-check column for FillLastCheckStore to replace. An empty table adds
    ''' nothing; any exception ends the loop silently and keeps the rows already added.
    ''' </summary>
    Private Sub LoadDataSet(ByRef ds As DataSet)
        Try
            Dim NeededTotalProductItems As TNeededTotalProductItems
            Dim nCount As Integer = ds.Tables(0).Rows.Count
            If nCount = 0 Then Return
            For i As Integer = 0 To nCount - 1
                NeededTotalProductItems = New TNeededTotalProductItems

                NeededTotalProductItems.lID = ds.Tables(0).Rows(i).Item("ID")
                NeededTotalProductItems.iType = ds.Tables(0).Rows(i).Item("Type")
                NeededTotalProductItems.lStuffID = ds.Tables(0).Rows(i).Item("StuffID")
                NeededTotalProductItems.strStuffName = ds.Tables(0).Rows(i).Item("StuffName")
                NeededTotalProductItems.lCountOfWithoutPack = ds.Tables(0).Rows(i).Item("CountOfWithoutPack")
                NeededTotalProductItems.lCountOfPack = ds.Tables(0).Rows(i).Item("CountOfPack")
                NeededTotalProductItems.lCountOfTotalInPack = ds.Tables(0).Rows(i).Item("CountOfTotalInPack")
                NeededTotalProductItems.lTotalCount = ds.Tables(0).Rows(i).Item("TotalCount")
                ' Comment is the only column with a DBNull check; a null in any other column
                ' throws, and the Catch ends the fill at that row.
                If IsDBNull(ds.Tables(0).Rows(i).Item("Comment")) = False Then
                    NeededTotalProductItems.strComment = ds.Tables(0).Rows(i).Item("Comment")
                Else
                    NeededTotalProductItems.strComment = ""
                End If

                Me.dGViewTotalProduct.Rows.Add()
                ' Component rows get image 0 and Tag 1; every other type gets image 1 and Tag 3.
                ' historyToolStripMenuItem_Click reads Tag to choose the type label.
                If NeededTotalProductItems.iType = TProductType.componet Then

                    Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColImage").Value = ImageList1.Images(0)
                    Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Tag = 1
                Else
                    Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColImage").Value = ImageList1.Images(1)
                    Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Tag = 3

                End If

                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColID").Value = NeededTotalProductItems.lID
                ' ColVID becomes the 1-based position at the moment of adding, so a fill of 4 rows
                ' numbers them 1 to 4; header clicks renumber it later.
                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColVID").Value = dGViewTotalProduct.Rows.Count
                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColStuffID").Value = NeededTotalProductItems.lStuffID
                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColStuffName").Value = NeededTotalProductItems.strStuffName
                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColCountOFWithoutPack").Value = NeededTotalProductItems.lCountOfWithoutPack
                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColCountOfPack").Value = NeededTotalProductItems.lCountOfPack
                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColCountOfTotalInPack").Value = NeededTotalProductItems.lCountOfTotalInPack
                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColTotalCount").Value = NeededTotalProductItems.lTotalCount
                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColComment").Value = NeededTotalProductItems.strComment
                ' FillLastCheckStore replaces this text; OnSearch does not call
                ' FillLastCheckStore, so search results keep it.
                Me.dGViewTotalProduct.Rows(Me.dGViewTotalProduct.Rows.Count - 1).Cells("ColLastCheckStore").Value = "Please wait..."

            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Seeds the summary table with one entry per group item, copying type, ID and name from the
    ''' iType, iId and chName columns through Set_tblTotalProduct. An empty group list or any
    ''' exception ends it silently, leaving the rows already written.
    ''' </summary>
    Private Sub GetAllComPro()
        Dim dsTemp As New DataSet
        Dim NeededTotalProductItems As TNeededTotalProductItems

        g_DatabaseMng.Get_tblIMSGroupComponentProduct(dsTemp)


        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return
            For i As Integer = 0 To nCount - 1
                NeededTotalProductItems = New TNeededTotalProductItems

                NeededTotalProductItems.iType = dsTemp.Tables(0).Rows(i).Item("iType")
                NeededTotalProductItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("iId")
                NeededTotalProductItems.strStuffName = dsTemp.Tables(0).Rows(i).Item("chName")
                g_DatabaseMng.Set_tblTotalProduct(NeededTotalProductItems)
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Full pass over buy invoice detail rows. Deleted or IsPre rows are only marked done. Every
    ''' other row becomes an IO update adding the bought count, or the net of bought minus returned
    ''' when a return exists. It also gets a history entry with iIO 0 for a plain purchase and 1
    ''' when a return is present. Any exception ends the whole pass silently.
    ''' </summary>
    Private Sub ComputeBuyFacture()
        ' get all items from a tabel and add it in total product tabel

        Dim dsTemp As New DataSet
        Dim NeededTotalProductItems As TNeededTotalProductItems
        Dim NeededSNHistoryItems As TNeededSNHistoryItems

        g_DatabaseMng.Get_tblBuyFactureDetails(dsTemp)

        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return
            Dim iID As Integer
            For i As Integer = 0 To nCount - 1
                ' DoEvents processes queued window messages between rows, so the form repaints and
                ' reacts to input while the pass runs.
                System.Windows.Forms.Application.DoEvents()
                NeededTotalProductItems = New TNeededTotalProductItems
                NeededSNHistoryItems = New TNeededSNHistoryItems

                iID = dsTemp.Tables(0).Rows(i).Item("ID")

                If dsTemp.Tables(0).Rows(i).Item("IsDeleted") = True Then
                    g_DatabaseMng.Set_IsDone_BuyFactureDetails(iID, True)

                ElseIf dsTemp.Tables(0).Rows(i).Item("IsPre") = True Then
                    g_DatabaseMng.Set_IsDone_BuyFactureDetails(iID, True)
                Else
                    NeededTotalProductItems.iAction = TAction.IO
                    NeededTotalProductItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")

                    ' A zero or null purchase count leaves the item's counts untouched by this
                    ' block.
                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffCount")) And dsTemp.Tables(0).Rows(i).Item("StuffCount") <> 0 Then
                        NeededTotalProductItems.lCountOfWithoutPack = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        NeededSNHistoryItems.iIO = 0
                        NeededSNHistoryItems.iIOType = TIOType.Facture

                    End If

                    ' When both counts are non-zero, the return block takes the returned count off the
                    ' bought one, so bought 10 and returned 3 count 7.
                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffRetCount")) And dsTemp.Tables(0).Rows(i).Item("StuffRetCount") <> 0 Then
                        NeededTotalProductItems.lCountOfWithoutPack = dsTemp.Tables(0).Rows(i).Item("StuffRetCount") - NeededTotalProductItems.lCountOfWithoutPack
                        NeededTotalProductItems.lCountOfWithoutPack = -NeededTotalProductItems.lCountOfWithoutPack
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount = dsTemp.Tables(0).Rows(i).Item("StuffRetCount") - NeededTotalProductItems.lTotalCount
                        NeededTotalProductItems.lTotalCount = -NeededTotalProductItems.lTotalCount
                        ' A return switches the history entry to iIO 1, overriding the 0 set in
                        ' the purchase block.
                        NeededSNHistoryItems.iIO = 1
                        NeededSNHistoryItems.iIOType = TIOType.Facture

                    End If

                    ' The second argument is False for the first row of the data set and True for
                    ' every later row, so it depends on position, not on the row's content. The
                    ' returned Boolean is stored as this detail row's done flag.
                    Dim Result As Boolean = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, IIf(i = 0, False, True))
                    g_DatabaseMng.Set_IsDone_BuyFactureDetails(iID, Result)

                    '-------------------------------------

                    NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                    ' History fields come from the same invoice row; strSN is assigned only when
                    ' StuffSerialNO is not null.
                    NeededSNHistoryItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")
                    NeededSNHistoryItems.strStuffName = dsTemp.Tables(0).Rows(i).Item("StuffName")
                    NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")
                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")) Then
                        NeededSNHistoryItems.strSN = dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")

                    End If
                    g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)

                End If


            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Full pass over sell invoice detail rows, mirroring the buy pass with the signs reversed: a
    ''' sale subtracts its count and a return adds it back. For example, sold 5 and returned 2 gives
    ''' -5 + 2 = -3. Deleted and IsPre rows are marked done in the first two branches.
    ''' </summary>
    Private Sub ComputeSellFacture()
        Dim dsTemp As New DataSet
        Dim NeededTotalProductItems As TNeededTotalProductItems
        Dim NeededSNHistoryItems As TNeededSNHistoryItems

        g_DatabaseMng.Get_tblSellFactureDetails(dsTemp)

        Dim bfirst As Boolean
        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return
            Dim iID As Integer
            For i As Integer = 0 To nCount - 1
                System.Windows.Forms.Application.DoEvents()
                NeededSNHistoryItems = New TNeededSNHistoryItems
                NeededTotalProductItems = New TNeededTotalProductItems

                iID = dsTemp.Tables(0).Rows(i).Item("ID")

                If dsTemp.Tables(0).Rows(i).Item("IsDeleted") = True Then
                    g_DatabaseMng.Set_IsDone_SellFactureDetails(iID, True)

                ElseIf dsTemp.Tables(0).Rows(i).Item("IsPre") = True Then
                    g_DatabaseMng.Set_IsDone_SellFactureDetails(iID, True)
                Else
                    NeededTotalProductItems.iAction = TAction.IO
                    NeededTotalProductItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")

                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffCount")) And dsTemp.Tables(0).Rows(i).Item("StuffCount") <> 0 Then

                        NeededTotalProductItems.lCountOfWithoutPack = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        NeededTotalProductItems.lCountOfWithoutPack = -NeededTotalProductItems.lCountOfWithoutPack
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        NeededTotalProductItems.lTotalCount = -NeededTotalProductItems.lTotalCount
                        NeededSNHistoryItems.iIO = 1
                        NeededSNHistoryItems.iIOType = TIOType.Facture

                    End If
                    ' iIO 0 with iStuffRetCount 1 marks the history entry as a return into stock,
                    ' replacing the iIO 1 set for the sale.
                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffRetCount")) And dsTemp.Tables(0).Rows(i).Item("StuffRetCount") <> 0 Then

                        iID = dsTemp.Tables(0).Rows(i).Item("ID")

                        NeededTotalProductItems.lCountOfWithoutPack += dsTemp.Tables(0).Rows(i).Item("StuffRetCount")
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount += dsTemp.Tables(0).Rows(i).Item("StuffRetCount")
                        NeededSNHistoryItems.iIO = 0
                        NeededSNHistoryItems.iIOType = TIOType.Facture
                        NeededSNHistoryItems.iStuffRetCount = 1
                    End If

                End If
                NeededTotalProductItems.iAction = TAction.IO
                NeededTotalProductItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")

                ' The returned Boolean is written to the detail row's done flag through
                ' Set_IsDone_SellFactureDetails.
                Dim Result As Boolean = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, bfirst)
                g_DatabaseMng.Set_IsDone_SellFactureDetails(iID, Result)

                '-------------------------------------

                NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                NeededSNHistoryItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")
                NeededSNHistoryItems.strStuffName = dsTemp.Tables(0).Rows(i).Item("StuffName")
                NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")
                If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")) Then
                    NeededSNHistoryItems.strSN = dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")

                End If
                g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)

            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Full pass over store in/out form rows. A live row adds its count when IO is False and
    ''' subtracts it when IO is True, so IO True with 4 gives -4. The same flag is the update's
    ''' second argument and sets iIO in the history entry, which also carries the row's IOTypeID.
    ''' Deleted rows are only marked done.
    ''' </summary>
    Private Sub ComputeIOFacture()
        Dim dsTemp As New DataSet()
        Dim NeededTotalProductItems As TNeededTotalProductItems
        Dim NeededSNHistoryItems As TNeededSNHistoryItems
        g_DatabaseMng.Get_tblStoreIOFacture(dsTemp)

        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return
            Dim iID As Integer
            Dim blnIO As Boolean
            For i As Integer = 0 To nCount - 1
                System.Windows.Forms.Application.DoEvents()


                NeededSNHistoryItems = New TNeededSNHistoryItems
                NeededTotalProductItems = New TNeededTotalProductItems
                ' FormID, not a detail ID, is the key for Set_IsDone_StoreIOFacture, so every
                ' detail row of one form reports its result against the same form ID.
                iID = dsTemp.Tables(0).Rows(i).Item("FormID")

                If dsTemp.Tables(0).Rows(i).Item("IsDeleted") = False Then
                    blnIO = dsTemp.Tables(0).Rows(i).Item("IO")

                    NeededTotalProductItems.iAction = TAction.IO
                    NeededTotalProductItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")

                    ' A null count leaves the counts unset, and the sign flip below is skipped
                    ' with it.
                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffCount")) Then
                        NeededTotalProductItems.lCountOfWithoutPack = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        If (blnIO = True) Then

                            NeededTotalProductItems.lCountOfWithoutPack = -NeededTotalProductItems.lCountOfWithoutPack
                            NeededTotalProductItems.lTotalCount = -NeededTotalProductItems.lTotalCount
                        End If
                    End If

                    Dim Result As Boolean = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, blnIO)
                    g_DatabaseMng.Set_IsDone_StoreIOFacture(iID, Result)
                    '-------------------------------------
                    NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                    NeededSNHistoryItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")
                    NeededSNHistoryItems.strStuffName = dsTemp.Tables(0).Rows(i).Item("StuffName")
                    NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")

                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")) Then
                        NeededSNHistoryItems.strSN = dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")

                    End If

                    ' iIO follows the IO flag: 1 when IO is True, matching the negated count, and
                    ' 0 when it is False.
                    If (blnIO = True) Then
                        NeededSNHistoryItems.iIO = 1
                    Else
                        NeededSNHistoryItems.iIO = 0
                    End If

                    NeededSNHistoryItems.iIOType = TIOType.IOForm
                    NeededSNHistoryItems.iIOTypeID = dsTemp.Tables(0).Rows(i).Item("IOTypeID")

                    g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)
                Else
                    ' is deleted 
                    g_DatabaseMng.Set_IsDone_StoreIOFacture(iID, True)
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Full pass over pack forms. A live form becomes a pack action with one pack, and its
    ''' total-in-pack is the sum of its detail counts, so details of 3 and 4 give 7. A deleted form
    ''' becomes an open action using the details of the form that
    ''' Get_tblStorePackForm_RealatedFormID returns for its FactureNO. The first detail row supplies
    ''' StuffID, name and serial, so each form needs at least one detail row; otherwise the
    ''' exception ends the pass.
    ''' </summary>
    Private Sub ComputePackForm()
        Dim dsTemp As New DataSet

        g_DatabaseMng.Get_tblStorePackForm(dsTemp)

        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return
            For i As Integer = 0 To nCount - 1
                System.Windows.Forms.Application.DoEvents()

                Dim dsDetails As New DataSet
                Dim NeededSNHistoryItems As New TNeededSNHistoryItems
                Dim NeededTotalProductItems As New TNeededTotalProductItems
                Dim iID As Integer = dsTemp.Tables(0).Rows(i).Item("FormID")
                Dim lFactureNO As Long = dsTemp.Tables(0).Rows(i).Item("FactureNO")
                Dim bDeleted As Boolean = dsTemp.Tables(0).Rows(i).Item("IsDeleted")

                ' Set before the update of the last form row, so that update and every later pack
                ' update pass True.
                If i = nCount - 1 Then C_WithoutPack = True

                Dim nApply As Boolean
                ' if form id is deleted then 
                If bDeleted = True Then 'this form is unpacked
                    NeededTotalProductItems.iAction = TAction.open
                    ' FactureNO links the deleted form to the form whose details are read; CInt
                    ' throws when the returned ID lies outside the Integer range.
                    Dim lRelatedFormID As Long = g_DatabaseMng.Get_tblStorePackForm_RealatedFormID(lFactureNO)
                    g_DatabaseMng.Get_tblStorePackFormDeatails(dsDetails, CInt(lRelatedFormID))
                Else ' it is a packing form and not deleted
                    NeededTotalProductItems.iAction = TAction.pack
                    NeededTotalProductItems.lCountOfPack = 1
                    g_DatabaseMng.Get_tblStorePackFormDeatails(dsDetails, iID)
                End If

                NeededTotalProductItems.lStuffID = dsDetails.Tables(0).Rows(0).Item("StuffID")

                ' Only the first detail row's count is null-checked; after that every detail count
                ' is added, and a null in a later row throws. The sum goes into both
                ' lCountOfTotalInPack and lTotalCount while lCountOfWithoutPack is zeroed.
                If Not IsDBNull(dsDetails.Tables(0).Rows(0).Item("StuffCount")) Then
                    NeededTotalProductItems.lCountOfWithoutPack = 0
                    NeededTotalProductItems.lCountOfTotalInPack = 0
                    NeededTotalProductItems.lTotalCount = 0
                    For j As Integer = 0 To dsDetails.Tables(0).Rows.Count - 1
                        NeededTotalProductItems.lCountOfTotalInPack += dsDetails.Tables(0).Rows(j).Item("StuffCount")
                        NeededTotalProductItems.lTotalCount += dsDetails.Tables(0).Rows(j).Item("StuffCount")
                    Next
                End If
                nApply = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, C_WithoutPack)

                ' iID is this pack form's own FormID, even for a deleted form whose details were
                ' read from the related form.
                g_DatabaseMng.Set_IsDone_StorePackForm(iID, nApply)


                '-------------------------------------
                NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                NeededSNHistoryItems.lStuffID = dsDetails.Tables(0).Rows(0).Item("StuffID")
                NeededSNHistoryItems.strStuffName = dsDetails.Tables(0).Rows(0).Item("StuffName")
                NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")
                If Not IsDBNull(dsDetails.Tables(0).Rows(0).Item("StuffSerialNO")) Then
                    NeededSNHistoryItems.strSN = dsDetails.Tables(0).Rows(0).Item("StuffSerialNO")

                End If
                If bDeleted = True Then
                    ' iIO is 0 for an opened (deleted) pack form and 1 for a live one.
                    NeededSNHistoryItems.iIO = 0
                Else
                    NeededSNHistoryItems.iIO = 1
                End If

                NeededSNHistoryItems.iIOType = TIOType.Packing
                g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Full pass over produce forms. For a live form every component row is subtracted (6 used
    ''' gives -6) with history iIO 1, and when IsFinished is True every product row is added with
    ''' iIO 0. bApply is the AND of all these update results, so one False marks the form not done.
    ''' Deleted forms are only marked done. The same two item objects are reused for every row of a
    ''' form.
    ''' </summary>
    Private Sub ComputeProduceForm()
        Dim dsTemp As New DataSet
        Dim NeededTotalProductItems As TNeededTotalProductItems
        Dim NeededSNHistoryItems As TNeededSNHistoryItems

        g_DatabaseMng.Get_tblStoreProduceForm(dsTemp)

        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return

            For i As Integer = 0 To nCount - 1
                System.Windows.Forms.Application.DoEvents()

                NeededSNHistoryItems = New TNeededSNHistoryItems
                NeededTotalProductItems = New TNeededTotalProductItems
                Dim iID As Integer = dsTemp.Tables(0).Rows(i).Item("FormID")

                If dsTemp.Tables(0).Rows(i).Item("IsDeleted") = False Then

                    ' Starts True, so a form with no component rows and no finished products
                    ' counts as applied.
                    Dim bApply As Boolean = True
                    Dim dsComponent As New DataSet
                    g_DatabaseMng.Get_tblStoreProduceComponent(dsComponent, iID)
                    For ij As Integer = 0 To dsComponent.Tables(0).Rows.Count - 1
                        NeededTotalProductItems.iAction = TAction.produce
                        NeededTotalProductItems.lStuffID = dsComponent.Tables(0).Rows(ij).Item("StuffID")

                        If Not IsDBNull(dsComponent.Tables(0).Rows(ij).Item("StuffCount")) Then
                            NeededTotalProductItems.lCountOfWithoutPack = dsComponent.Tables(0).Rows(ij).Item("StuffCount")
                            NeededTotalProductItems.lCountOfWithoutPack = -NeededTotalProductItems.lCountOfWithoutPack
                            NeededTotalProductItems.lCountOfPack = 0
                            NeededTotalProductItems.lCountOfTotalInPack = 0
                            NeededTotalProductItems.lTotalCount = NeededTotalProductItems.lCountOfWithoutPack
                        End If

                        ' And evaluates both operands, so each update still runs after an earlier
                        ' one returned False. The second argument depends on the form index i, not
                        ' on the component index, so every row of the first form passes False.
                        bApply = bApply And g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, IIf(i = 0, False, True))

                        '-------------------------------------
                        NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                        NeededSNHistoryItems.lStuffID = dsComponent.Tables(0).Rows(ij).Item("StuffID")
                        NeededSNHistoryItems.strStuffName = dsComponent.Tables(0).Rows(ij).Item("StuffName")
                        NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")
                        If Not IsDBNull(dsComponent.Tables(0).Rows(ij).Item("StuffSerialNO")) Then
                            NeededSNHistoryItems.strSN = dsComponent.Tables(0).Rows(ij).Item("StuffSerialNO")

                        End If

                        NeededSNHistoryItems.iIO = 1
                        NeededSNHistoryItems.iIOType = TIOType.Produce
                        NeededSNHistoryItems.iIOTypeID = -1
                        g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)


                    Next

                    ' Products are added only once the form is finished, whereas components are
                    ' subtracted whether it is finished or not.
                    If dsTemp.Tables(0).Rows(i).Item("IsFinished") = True Then
                        Dim dsProduct As New DataSet
                        g_DatabaseMng.Get_tblStoreProduceProduct(dsProduct, iID)
                        For ik As Integer = 0 To dsProduct.Tables(0).Rows.Count - 1
                            NeededTotalProductItems.iAction = TAction.produce
                            NeededTotalProductItems.lStuffID = dsProduct.Tables(0).Rows(ik).Item("StuffID")

                            If Not IsDBNull(dsProduct.Tables(0).Rows(ik).Item("StuffCount")) Then
                                NeededTotalProductItems.lCountOfWithoutPack = dsProduct.Tables(0).Rows(ik).Item("StuffCount")

                                NeededTotalProductItems.lCountOfPack = 0
                                NeededTotalProductItems.lCountOfTotalInPack = 0
                                NeededTotalProductItems.lTotalCount = NeededTotalProductItems.lCountOfWithoutPack

                            End If


                            bApply = bApply And g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, (IIf(i = 0, False, True)))

                            '-------------------------------------

                            NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                            NeededSNHistoryItems.lStuffID = dsProduct.Tables(0).Rows(ik).Item("StuffID")
                            NeededSNHistoryItems.strStuffName = dsProduct.Tables(0).Rows(ik).Item("StuffName")
                            NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")

                            If Not IsDBNull(dsProduct.Tables(0).Rows(ik).Item("StuffSerialNO")) Then
                                NeededSNHistoryItems.strSN = dsProduct.Tables(0).Rows(ik).Item("StuffSerialNO")

                            End If

                            NeededSNHistoryItems.iIO = 0
                            NeededSNHistoryItems.iIOType = TIOType.Produce
                            NeededSNHistoryItems.iIOTypeID = -1

                            g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)

                        Next

                    End If
                    ' The combined result is stored once per form through
                    ' Set_IsDone_ProduceFormFirst.
                    g_DatabaseMng.Set_IsDone_ProduceFormFirst(iID, bApply)

                Else
                    g_DatabaseMng.Set_IsDone_ProduceFormFirst(iID, True)
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Per-stuff buy pass used by the rebuild and recompute paths. It reads only this stuff's
    ''' invoice rows and applies the full pass's rules, except that a zero purchase count is not
    ''' skipped. For example, bought 2 and returned 4 gives 4 - 2 = 2, negated to -2, a net outflow.
    ''' </summary>
    Public Sub ComputeBuyFacture(ByVal iStuffID As Integer)
        ' get all items from a tabel and add it in total product tabel
        Dim dsTemp As New DataSet
        Dim NeededTotalProductItems As TNeededTotalProductItems
        Dim NeededSNHistoryItems As TNeededSNHistoryItems

        g_DatabaseMng.Get_tblBuyFactureDetails(dsTemp, iStuffID)

        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return
            Dim iID As Integer
            For i As Integer = 0 To nCount - 1
                NeededSNHistoryItems = New TNeededSNHistoryItems
                NeededTotalProductItems = New TNeededTotalProductItems

                iID = dsTemp.Tables(0).Rows(i).Item("ID")

                If dsTemp.Tables(0).Rows(i).Item("IsDeleted") = True Then
                    g_DatabaseMng.Set_IsDone_BuyFactureDetails(iID, True)

                ElseIf dsTemp.Tables(0).Rows(i).Item("IsPre") = True Then
                    g_DatabaseMng.Set_IsDone_BuyFactureDetails(iID, True)
                Else
                    NeededTotalProductItems.iAction = TAction.IO
                    NeededTotalProductItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")

                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffCount")) Then
                        NeededTotalProductItems.lCountOfWithoutPack = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount = dsTemp.Tables(0).Rows(i).Item("StuffCount")

                        NeededSNHistoryItems.iIO = 0
                        NeededSNHistoryItems.iIOType = TIOType.Facture

                    End If

                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffRetCount")) And dsTemp.Tables(0).Rows(i).Item("StuffRetCount") <> 0 Then
                        NeededTotalProductItems.lCountOfWithoutPack = dsTemp.Tables(0).Rows(i).Item("StuffRetCount") - NeededTotalProductItems.lCountOfWithoutPack
                        NeededTotalProductItems.lCountOfWithoutPack = -NeededTotalProductItems.lCountOfWithoutPack
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0

                        NeededTotalProductItems.lTotalCount = dsTemp.Tables(0).Rows(i).Item("StuffRetCount") - NeededTotalProductItems.lTotalCount
                        NeededTotalProductItems.lTotalCount = -NeededTotalProductItems.lTotalCount

                        NeededSNHistoryItems.iIO = 1
                        NeededSNHistoryItems.iIOType = TIOType.Facture

                    End If

                    ' As in the full pass, the second argument is False only for the first row of
                    ' this stuff's set; the result becomes the row's done flag.
                    Dim Result As Boolean = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, IIf(i = 0, False, True))
                    g_DatabaseMng.Set_IsDone_BuyFactureDetails(iID, Result)

                    '-------------------------------------

                    NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                    NeededSNHistoryItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")
                    NeededSNHistoryItems.strStuffName = dsTemp.Tables(0).Rows(i).Item("StuffName")
                    NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")
                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")) Then
                        NeededSNHistoryItems.strSN = dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")

                    End If
                    g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)

                End If


            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Per-stuff sell pass with the same sign rules as the full pass: a sale subtracts its count
    ''' and a return adds it back. Here only rows that are neither deleted nor IsPre reach the
    ''' update and history steps, and a zero sale count is not skipped.
    ''' </summary>
    Public Sub ComputeSellFacture(ByVal iStuffID As Integer)
        Dim dsTemp As New DataSet
        Dim NeededTotalProductItems As TNeededTotalProductItems
        Dim NeededSNHistoryItems As TNeededSNHistoryItems

        Dim bfirst As Boolean
        g_DatabaseMng.Get_tblSellFactureDetails(dsTemp, iStuffID)

        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return
            Dim iID As Integer
            For i As Integer = 0 To nCount - 1
                NeededTotalProductItems = New TNeededTotalProductItems
                NeededSNHistoryItems = New TNeededSNHistoryItems

                iID = dsTemp.Tables(0).Rows(i).Item("ID")

                If dsTemp.Tables(0).Rows(i).Item("IsDeleted") = True Then
                    g_DatabaseMng.Set_IsDone_SellFactureDetails(iID, True)

                ElseIf dsTemp.Tables(0).Rows(i).Item("IsPre") = True Then
                    g_DatabaseMng.Set_IsDone_SellFactureDetails(iID, True)
                Else
                    NeededTotalProductItems.iAction = TAction.IO
                    NeededTotalProductItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")

                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffCount")) Then
                        NeededTotalProductItems.lCountOfWithoutPack = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        NeededTotalProductItems.lCountOfWithoutPack = -NeededTotalProductItems.lCountOfWithoutPack
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        NeededTotalProductItems.lTotalCount = -NeededTotalProductItems.lTotalCount
                        NeededSNHistoryItems.iIO = 1
                        NeededSNHistoryItems.iIOType = TIOType.Facture
                    End If

                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffRetCount")) And dsTemp.Tables(0).Rows(i).Item("StuffRetCount") <> 0 Then
                        NeededTotalProductItems.lCountOfWithoutPack += dsTemp.Tables(0).Rows(i).Item("StuffRetCount")
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount += dsTemp.Tables(0).Rows(i).Item("StuffRetCount")

                        NeededSNHistoryItems.iIO = 0
                        NeededSNHistoryItems.iIOType = TIOType.Facture
                        NeededSNHistoryItems.iStuffRetCount = 1
                    End If

                    Dim Result As Boolean = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, bfirst)
                    g_DatabaseMng.Set_IsDone_SellFactureDetails(iID, Result)

                    '-------------------------------------

                    NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                    NeededSNHistoryItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")
                    NeededSNHistoryItems.strStuffName = dsTemp.Tables(0).Rows(i).Item("StuffName")
                    NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")
                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")) Then
                        NeededSNHistoryItems.strSN = dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")

                    End If
                    g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)

                End If


            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Per-stuff store in/out pass with the same sign and history rules as the full pass. The
    ''' update's second argument comes from the column at position 6 converted with CBool, not from
    ''' the IO column. That column must therefore hold a value CBool accepts, such as True/False or
    ''' a number; otherwise the exception ends the pass.
    ''' </summary>
    Public Sub ComputeIOFacture(ByVal iStuffID As Integer)
        Dim dsTemp As New DataSet()
        Dim NeededTotalProductItems As TNeededTotalProductItems
        Dim NeededSNHistoryItems As TNeededSNHistoryItems
        Dim StrIO As String
        g_DatabaseMng.Get_tblStoreIOFacture(dsTemp, iStuffID)

        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return
            Dim iID As Integer
            Dim blnIO As Boolean

            For i As Integer = 0 To nCount - 1

                NeededTotalProductItems = New TNeededTotalProductItems
                NeededSNHistoryItems = New TNeededSNHistoryItems

                iID = dsTemp.Tables(0).Rows(i).Item("FormID")

                If dsTemp.Tables(0).Rows(i).Item("IsDeleted") = True Then
                    g_DatabaseMng.Set_IsDone_StoreIOFacture(iID, True)

                Else
                    blnIO = dsTemp.Tables(0).Rows(i).Item("IO")

                    ' Read by position, not by name, so a change in the query's column order
                    ' changes what is passed to the update.
                    StrIO = dsTemp.Tables(0).Rows(i).Item(6).ToString

                    NeededTotalProductItems.iAction = TAction.IO
                    NeededTotalProductItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")

                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffCount")) Then
                        NeededTotalProductItems.lCountOfWithoutPack = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount = dsTemp.Tables(0).Rows(i).Item("StuffCount")
                        If (blnIO = True) Then

                            NeededTotalProductItems.lCountOfWithoutPack = -NeededTotalProductItems.lCountOfWithoutPack
                            NeededTotalProductItems.lTotalCount = -NeededTotalProductItems.lTotalCount
                        End If
                    End If

                    Dim Result As Boolean = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, CBool(StrIO))
                    g_DatabaseMng.Set_IsDone_StoreIOFacture(iID, Result)
                    '-------------------------------------
                    NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                    NeededSNHistoryItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")
                    NeededSNHistoryItems.strStuffName = dsTemp.Tables(0).Rows(i).Item("StuffName")
                    NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")

                    If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")) Then
                        NeededSNHistoryItems.strSN = dsTemp.Tables(0).Rows(i).Item("StuffSerialNO")

                    End If

                    If (blnIO = True) Then
                        NeededSNHistoryItems.iIO = 1
                    Else
                        NeededSNHistoryItems.iIO = 0
                    End If

                    NeededSNHistoryItems.iIOType = TIOType.IOForm
                    NeededSNHistoryItems.iIOTypeID = dsTemp.Tables(0).Rows(i).Item("IOTypeID")

                    g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)

                End If


            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Per-stuff pack pass over this stuff's pack rows. A live row is a pack action whose pack
    ''' count is 1 when its column 3 value differs from the previous row's and 0 when it matches.
    ''' Values 5, 5, 6 therefore give 1, 0, 1, and a live first row gives 1. A deleted row becomes
    ''' an open action with no pack. lCountOfTotalInPack takes the row's own StuffCount.
    ''' </summary>
    Public Sub ComputePackForm(ByVal iStuffID As Integer)
        Dim dsTemp As New DataSet
        Dim nPrevStuffCount As Decimal = 2
        Dim NeededSNHistoryItems As TNeededSNHistoryItems
        Dim NeededTotalProductItems As TNeededTotalProductItems
        Dim nApply As Boolean

        g_DatabaseMng.Get_tblStorePackForm(dsTemp, iStuffID)

        Try
            Dim nCount As Integer = dsTemp.Tables(0).Rows.Count
            If nCount = 0 Then Return
            Dim iID As Integer = 0

            For i As Integer = 0 To nCount - 1

                ' Keeps the previous row's column 3 value for the comparison in the live-row
                ' branch below.
                If i <> 0 Then nPrevStuffCount = dsTemp.Tables(0).Rows(i - 1).Item(3)

                NeededTotalProductItems = New TNeededTotalProductItems
                NeededSNHistoryItems = New TNeededSNHistoryItems

                If i = nCount - 1 Then
                    C_WithoutPack = True

                End If
                Dim bDeleted As Boolean = dsTemp.Tables(0).Rows(i).Item("IsDeleted")
                ' if form id is deleted then 
                If bDeleted = True Then 'this form is unpacked
                    NeededTotalProductItems.iAction = TAction.open
                    NeededTotalProductItems.lCountOfPack = 0

                Else ' it is a packing form and not deleted
                    If i <> 0 Then
                        If nPrevStuffCount = dsTemp.Tables(0).Rows(i).Item(3) Then
                            NeededTotalProductItems.lCountOfPack = 0
                            NeededTotalProductItems.iAction = TAction.pack

                        Else
                            NeededTotalProductItems.lCountOfPack = 1
                            NeededTotalProductItems.iAction = TAction.pack
                        End If
                    Else
                        NeededTotalProductItems.lCountOfPack = 1
                        NeededTotalProductItems.iAction = TAction.pack

                    End If

                End If 'not deleted pack item

                ' iID follows FormID row by row and is the key used for Set_IsDone_StorePackForm.
                If iID <> dsTemp.Tables(0).Rows(i).Item("FormID") Then

                    iID = dsTemp.Tables(0).Rows(i).Item("FormID")

                End If

                NeededTotalProductItems.lStuffID = dsTemp.Tables(0).Rows(i).Item("StuffID")


                If Not IsDBNull(dsTemp.Tables(0).Rows(i).Item("StuffCount")) Then
                    NeededTotalProductItems.lCountOfWithoutPack = 0
                    NeededTotalProductItems.lCountOfTotalInPack = dsTemp.Tables(0).Rows(i).Item("StuffCount")

                End If
                nApply = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, C_WithoutPack)

                g_DatabaseMng.Set_IsDone_StorePackForm(iID, nApply)


                '-------------------------------------
                NeededSNHistoryItems.strDate = dsTemp.Tables(0).Rows(i).Item("FormDate")
                ' The history entry's stuff ID, name and serial come from the first row of the
                ' set, while its date and FactureNO come from the current row.
                NeededSNHistoryItems.lStuffID = dsTemp.Tables(0).Rows(0).Item("StuffID")
                NeededSNHistoryItems.strStuffName = dsTemp.Tables(0).Rows(0).Item("StuffName")
                NeededSNHistoryItems.lFormNO = dsTemp.Tables(0).Rows(i).Item("FactureNO")
                If Not IsDBNull(dsTemp.Tables(0).Rows(0).Item("StuffSerialNO")) Then
                    NeededSNHistoryItems.strSN = dsTemp.Tables(0).Rows(0).Item("StuffSerialNO")

                End If
                If bDeleted = True Then
                    NeededSNHistoryItems.iIO = 0
                Else
                    NeededSNHistoryItems.iIO = 1
                End If

                NeededSNHistoryItems.iIOType = TIOType.Packing
                g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Per-stuff produce pass that reads component rows and product rows for this stuff separately.
    ''' Component rows subtract their count with iIO 1, product rows add theirs with iIO 0, and
    ''' deleted rows are only marked done. Unlike the full pass, products are added without an
    ''' IsFinished check, and done flags are written per row through Set_IsDone_ProduceForm. The two
    ''' item objects are created once and reused for every row.
    ''' </summary>
    Public Sub ComputeProduceForm(ByVal iStuffID As Integer)
        Dim dsProduceComponents As New DataSet
        Dim dsProduceProducts As New DataSet

        Dim NeededSNHistoryItems As New TNeededSNHistoryItems
        Dim NeededTotalProductItems As New TNeededTotalProductItems
        Dim alDates As New ArrayList
        Dim almFactureNO As New ArrayList

        g_DatabaseMng.Get_tblSTORE_ProduceComponents(dsProduceComponents, iStuffID)

        Try
            Dim nCount As Integer = dsProduceComponents.Tables(0).Rows.Count

            ' With no component rows the method goes straight to the product rows.
            If nCount <> 0 Then

                For i As Integer = 0 To nCount - 1
                    Dim iID As Integer = dsProduceComponents.Tables(0).Rows(i).Item("ID")
                    If dsProduceComponents.Tables(0).Rows(i).Item("IsDeleted") = False Then
                        NeededTotalProductItems.iAction = TAction.produce
                        NeededTotalProductItems.lStuffID = dsProduceComponents.Tables(0).Rows(i).Item("StuffID")

                        If Not IsDBNull(dsProduceComponents.Tables(0).Rows(i).Item("StuffCount")) Then
                            NeededTotalProductItems.lCountOfWithoutPack = dsProduceComponents.Tables(0).Rows(i).Item("StuffCount")
                            NeededTotalProductItems.lCountOfWithoutPack = -NeededTotalProductItems.lCountOfWithoutPack
                            NeededTotalProductItems.lCountOfPack = 0
                            NeededTotalProductItems.lCountOfTotalInPack = 0
                            NeededTotalProductItems.lTotalCount = NeededTotalProductItems.lCountOfWithoutPack
                        End If

                        ' Component rows write their own result to their ID's done flag right
                        ' after the update.
                        Dim bApply As Boolean = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, IIf(i = 0, False, True))
                        g_DatabaseMng.Set_IsDone_ProduceForm(iID, bApply)


                        NeededSNHistoryItems.strDate = dsProduceComponents.Tables(0).Rows(i).Item("FormDate")
                        alDates.Add(dsProduceComponents.Tables(0).Rows(i).Item("FormDate"))

                        NeededSNHistoryItems.lStuffID = dsProduceComponents.Tables(0).Rows(i).Item("StuffID")
                        NeededSNHistoryItems.strStuffName = dsProduceComponents.Tables(0).Rows(i).Item("StuffName")
                        NeededSNHistoryItems.lFormNO = dsProduceComponents.Tables(0).Rows(i).Item("FactureNO")
                        almFactureNO.Add(dsProduceComponents.Tables(0).Rows(i).Item("FactureNO"))
                        If Not IsDBNull(dsProduceComponents.Tables(0).Rows(i).Item("StuffSerialNO")) Then
                            NeededSNHistoryItems.strSN = dsProduceComponents.Tables(0).Rows(i).Item("StuffSerialNO")

                        End If

                        NeededSNHistoryItems.iIO = 1
                        NeededSNHistoryItems.iIOType = TIOType.Produce
                        NeededSNHistoryItems.iIOTypeID = -1
                        g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)


                    Else
                        g_DatabaseMng.Set_IsDone_ProduceForm(iID, True)

                    End If

                Next

            End If

            ' Reached even when there were no component rows; an empty product list ends the
            ' method here.
            g_DatabaseMng.Get_tblSTORE_ProduceProduct(dsProduceProducts, iStuffID)
            nCount = dsProduceProducts.Tables(0).Rows.Count
            If nCount = 0 Then Return

            For i As Integer = 0 To nCount - 1
                Dim iID As Integer = dsProduceProducts.Tables(0).Rows(i).Item("ID")
                If dsProduceProducts.Tables(0).Rows(i).Item("IsDeleted") = False Then
                    NeededTotalProductItems.iAction = TAction.produce
                    NeededTotalProductItems.lStuffID = dsProduceProducts.Tables(0).Rows(i).Item("StuffID")

                    If Not IsDBNull(dsProduceProducts.Tables(0).Rows(i).Item("StuffCount")) Then
                        NeededTotalProductItems.lCountOfWithoutPack = dsProduceProducts.Tables(0).Rows(i).Item("StuffCount")
                        NeededTotalProductItems.lCountOfPack = 0
                        NeededTotalProductItems.lCountOfTotalInPack = 0
                        NeededTotalProductItems.lTotalCount = NeededTotalProductItems.lCountOfWithoutPack
                    End If

                    Dim bApply As Boolean = g_DatabaseMng.Update_tblTotalProduct(NeededTotalProductItems, IIf(i = 0, False, True))


                    ' Date and FactureNO are read by position in this data set, so the product
                    ' query's column order must keep them there.
                    NeededSNHistoryItems.strDate = dsProduceProducts.Tables(0).Rows(i).Item(18)
                    NeededSNHistoryItems.lStuffID = dsProduceProducts.Tables(0).Rows(i).Item("StuffID")
                    NeededSNHistoryItems.strStuffName = dsProduceProducts.Tables(0).Rows(i).Item("StuffName")
                    NeededSNHistoryItems.lFormNO = dsProduceProducts.Tables(0).Rows(i).Item(17)
                    If Not IsDBNull(dsProduceProducts.Tables(0).Rows(i).Item("StuffSerialNO")) Then
                        NeededSNHistoryItems.strSN = dsProduceProducts.Tables(0).Rows(i).Item("StuffSerialNO")

                    End If

                    NeededSNHistoryItems.iIO = 0
                    NeededSNHistoryItems.iIOType = TIOType.Produce
                    NeededSNHistoryItems.iIOTypeID = -1

                    g_DatabaseMng.Set_tblSNHistory(NeededSNHistoryItems)
                    g_DatabaseMng.Set_IsDone_ProduceForm(iStuffID, bApply)

                Else
                    g_DatabaseMng.Set_IsDone_ProduceForm(iStuffID, True)

                End If

            Next
            alDates.Clear()
            almFactureNO.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Full pass run on load and by btnStart. It calls the two Create methods, seeds summary rows,
    ''' and applies buy, IO, produce, pack and sell rows in that order. It then clears and reloads
    ''' the grid. Unlike the rebuild path it neither drops tables nor resets done flags first. The
    ''' sleeps between steps add up to 4 seconds.
    ''' </summary>
    Private Sub OnProcess()
        Dim frmWait As New frmWait
        frmWait.Show()

        g_DatabaseMng.Create_tblSTORE_TotalProduct()
        g_DatabaseMng.Create_tblSTORE_SNHistory()
        GetAllComPro()
        ComputeBuyFacture()
        frmWait.ProgressIndicator.Value = 20
        frmWait.Refresh()
        Threading.Thread.Sleep(500)

        ComputeIOFacture()

        frmWait.ProgressIndicator.Value = 40
        frmWait.Refresh()
        Threading.Thread.Sleep(500)

        ComputeProduceForm()

        frmWait.Refresh()
        frmWait.ProgressIndicator.Value = 60
        Threading.Thread.Sleep(1000)

        ComputePackForm()
        frmWait.Refresh()
        frmWait.ProgressIndicator.Value = 80
        Threading.Thread.Sleep(1000)
        frmWait.Refresh()

        ComputeSellFacture()
        ' LoadDataSet appends, so clearing here keeps rows from an earlier load from appearing
        ' twice.
        dGViewTotalProduct.Rows.Clear()

        frmWait.ProgressIndicator.Value = 100
        Threading.Thread.Sleep(1000)
        ' The wait form is hidden before the grid load, so loading and colouring happen with no
        ' progress shown.
        frmWait.Hide()

        LoadTotalProduct()

    End Sub
    ''' <summary>
    ''' Drops both tables and empties the grid; a caller must call the Create methods again before
    ''' reading or writing them, as GetStuffIdOftblTotalProduct does.
    ''' </summary>
    Private Sub OnClear()

        ' drop existing tbl
        g_DatabaseMng.Drop_tblSTORE_TotalProduct()
        g_DatabaseMng.Drop_tblSTORE_SNHistory()
        Me.dGViewTotalProduct.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Empty search text leaves the grid as it is; otherwise the grid is replaced by the matches
    ''' for the text, filtered by the two boxes, with no last-check colouring applied.
    ''' </summary>
    Private Sub OnSearch()
        If Me.txtSearch.Text = "" Then
            Exit Sub
        End If
        Me.dGViewTotalProduct.Rows.Clear()
        Dim dsTemp As New DataSet
        g_DatabaseMng.Search_tblSTORE_TotalProduct(Me.txtSearch.Text, dsTemp, Me.ChBoxComponent.Checked, Me.ChBoxProduct.Checked)
        LoadDataSet(dsTemp)
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        OnProcess()
    End Sub


    ''' <summary>
    ''' Starts the full drop-and-rebuild; Load enables this button only for admins.
    ''' </summary>
    Private Sub btnCleare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCleare.Click
        Me.GetStuffIdOftblTotalProduct()
    End Sub

    Private Sub bbtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bbtnSearch.Click
        OnSearch()
    End Sub

    ''' <summary>
    ''' Enter in the search box runs the same search as the search button.
    ''' </summary>
    Private Sub txtSearch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            OnSearch()
        End If
    End Sub

    ''' <summary>
    ''' Each click rebuilds the grid from scratch under the new box state; a CheckBox changes
    ''' Checked before raising Click.
    ''' </summary>
    Private Sub ChBoxComponent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChBoxComponent.Click
        Me.dGViewTotalProduct.Rows.Clear()
        LoadTotalProduct()
    End Sub

    Private Sub ChBoxProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChBoxProduct.Click
        Me.dGViewTotalProduct.Rows.Clear()
        LoadTotalProduct()

    End Sub

#Region " Select Current Row in dataGride "
    ''' <summary>
    ''' Makes a mouse press select only the pressed row, so the menu handlers that read
    ''' SelectedRows(0) act on that row. Header presses have RowIndex -1 and are ignored.
    ''' </summary>
    Private Sub dGViewTotalProduct_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dGViewTotalProduct.CellMouseDown

        If e.RowIndex > -1 Then
            Dim vCount As Integer = Me.dGViewTotalProduct.SelectedRows.Count
            For i As Integer = 0 To vCount - 1
                ' Index 0 is used each time because deselecting removes the row from SelectedRows;
                ' with 3 selected rows the loop runs 3 times and empties the collection.
                Me.dGViewTotalProduct.SelectedRows(0).Selected = False
            Next
            Me.dGViewTotalProduct.Rows(e.RowIndex).Selected = True

        End If

    End Sub

#End Region

#Region " ComputeAgainToolStripMenuItem "

    ''' <summary>
    ''' Recomputes one item. It reads the summary ID and stuff ID from the first selected row,
    ''' resets five done flags, and calls Delete_tblProductAccountCreate with the summary ID. It
    ''' then reruns the per-stuff passes and reloads the grid. A selected row with numeric ID cells
    ''' is required; otherwise SelectedRows(0) or Integer.Parse throws, with no handler here.
    ''' </summary>
    Private Sub ComputeAgainToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComputeAgainToolStripMenuItem.Click
        Dim StrTemp As String = Me.dGViewTotalProduct.SelectedRows(0).Cells("colID").Value.ToString
        Dim iId As Integer = Integer.Parse(StrTemp)
        StrTemp = Me.dGViewTotalProduct.SelectedRows(0).Cells("ColStuffID").Value.ToString
        Dim nStuffID As Integer = Integer.Parse(StrTemp)

        g_DatabaseMng.Set_IsDone_Stuff_BuyFacture(nStuffID, False)
        g_DatabaseMng.Set_IsDone_Stuff_SellFacture(nStuffID, False)
        g_DatabaseMng.Set_IsDone_Stuff_IOFacture(nStuffID, False)
        g_DatabaseMng.Set_IsDone_Stuff_PackForm(nStuffID, False)
        g_DatabaseMng.Set_IsDone_ProduceForm(nStuffID, False)
        g_DatabaseMng.Delete_tblProductAccountCreate(iId)

        ComputeBuyFacture(nStuffID)
        ComputeSellFacture(nStuffID)
        ComputeIOFacture(nStuffID)
        ComputeProduceForm(nStuffID)
        ComputePackForm(nStuffID)

        dGViewTotalProduct.Rows.Clear()
        LoadTotalProduct()

    End Sub

#End Region

#Region " historyToolStripMenuItem_Click "

    ''' <summary>
    ''' Opens the history window for the selected row. It loads the summary item by ID and passes on
    ''' its name and the item itself. The type label is the first string for Tag 1, set on component
    ''' rows, and the second for any other tag.
    ''' </summary>
    Private Sub historyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles historyToolStripMenuItem.Click
        Dim StrTemp As String = Me.dGViewTotalProduct.SelectedRows(0).Cells("colID").Value.ToString
        Dim iId As Integer = Integer.Parse(StrTemp)
        Dim NeededTotalProductItems As New TNeededTotalProductItems
        g_DatabaseMng.Get_tblTotalProduct(NeededTotalProductItems, iId)
        Dim FrmHistory As New frmProductHistory
        FrmHistory.m_strName = NeededTotalProductItems.strStuffName
        If Me.dGViewTotalProduct.SelectedRows(0).Tag = 1 Then
            FrmHistory.m_strType = "قطعه"
        Else
            FrmHistory.m_strType = "محصول"
        End If
        FrmHistory.m_NTPI = NeededTotalProductItems
        FrmHistory.Show()


    End Sub

#End Region

#Region " CheckStoreToolStripMenuItem_Click "

    ''' <summary>
    ''' Opens the store-check form for the selected row, handing over its grid index together with
    ''' the counts, stuff ID and name shown in that row.
    ''' </summary>
    Private Sub CheckStoreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckStoreToolStripMenuItem.Click
        Dim FrmCheckStore As New frmChackStore
        FrmCheckStore.m_iDGVIndex = Me.dGViewTotalProduct.SelectedRows(0).Index
        FrmCheckStore.m_iCountWithoutPack = Me.dGViewTotalProduct.SelectedRows(0).Cells("ColCountOFWithoutPack").Value
        FrmCheckStore.m_iCountPack = Me.dGViewTotalProduct.SelectedRows(0).Cells("ColCountOfPack").Value
        FrmCheckStore.m_lStuffID = Me.dGViewTotalProduct.SelectedRows(0).Cells("ColStuffID").Value
        FrmCheckStore.m_strStuffName = Me.dGViewTotalProduct.SelectedRows(0).Cells("ColStuffName").Value
        FrmCheckStore.Show()
    End Sub

#End Region

#Region " نمایش / اصلاح سری های "

    ''' <summary>
    ''' Opens the serial-number form for the selected row's stuff ID and name; it needs a selected
    ''' row like the other menu handlers.
    ''' </summary>
    Private Sub ShowSNsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowSNsToolStripMenuItem.Click

        Dim FrmShowSNs As New frmSerialNumbers
        FrmShowSNs.m_lStuffID = Me.dGViewTotalProduct.SelectedRows(0).Cells("ColStuffID").Value
        FrmShowSNs.m_strStuffname = Me.dGViewTotalProduct.SelectedRows(0).Cells("ColStuffName").Value
        FrmShowSNs.Show()

    End Sub

#End Region

#Region " Fill vid column by number"

    ''' <summary>
    ''' Renumbers ColVID from 1 to n in the grid's current row order, so the numbers no longer
    ''' follow load order once rows have been reordered.
    ''' </summary>
    Private Sub dGViewTotalProduct_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dGViewTotalProduct.ColumnHeaderMouseClick

        If Me.dGViewTotalProduct.Rows.Count <> 0 Then
            For i As Integer = 0 To Me.dGViewTotalProduct.Rows.Count - 1
                Me.dGViewTotalProduct.Rows(i).Cells("ColVID").Value = i + 1
            Next
        End If

    End Sub
#End Region

End Class
