''' <summary>
''' Builds a date-ordered movement history for one stock item in dgViewHistory. Process runs a
''' loader per source (buy and sell invoices, store IO documents, pack and unpack forms, produce
''' forms, stock checks). Each loader maps database rows to an item and passes it to an
''' AddRowsToGridView overload, which merges lines of the same document into one row. Sort orders
''' rows by ColDate, and PutSortedID renumbers them and rebuilds the running loose, in-pack and pack
''' figures for each row and for lblTotalCount. m_NTPI, m_strType and m_strName must be set before
''' the form loads, because Load calls Process at once.
''' </summary>
Public Class frmProductHistory
    ''' <summary>
    ''' Only lStuffID is read from this item; it selects the stock item whose history every loader
    ''' fetches.
    ''' </summary>
    Public m_NTPI As New TNeededTotalProductItems
    ''' <summary>
    ''' m_strType and m_strName are copied into lblType and lblName at the start of every Process
    ''' run.
    ''' </summary>
    Public m_strType As String
    Public m_strName As String
    ''' <summary>
    ''' Loaders add each counted line's signed quantity, but PutSortedID zeroes this field and
    ''' rebuilds it from the grid as loose plus in-pack. After Process, its value comes from the
    ''' grid alone. btnComputeHistory_Click also resets it before reloading.
    ''' </summary>
    Private m_lTotalCount As Long
    Public cls As New clsDatabaseManager
    ''' <summary>
    ''' This connection is built from frmProductMng.Con and used only by UpdateSanadMotanazer and
    ''' saveToolStripMenuItem_Click. The adapters there open and close it themselves when it is
    ''' closed. Their update blocks open it explicitly and never close it.
    ''' </summary>
    Private m_NorvivexCoConnection As New SqlClient.SqlConnection(frmProductMng.Con)
    ''' <summary>
    ''' Appends rows for m_NTPI.lStuffID; nothing here clears the grid first. Because
    ''' AddRowsToGridView merges items into existing rows with the same document number and label,
    ''' the grid and m_lTotalCount must be empty before a call, as the Load and button handlers
    ''' ensure.
    ''' </summary>
    Private Sub Process()
        lblType.Text = m_strType
        lblName.Text = m_strName

        ' The buy and sell loaders run on every call; ChBoxBuy, ChBoxSell and ChBoxPreSell are
        ' tested inside them, row by row. Buy pre-invoice lines are added whatever those boxes
        ' say.
        LoadBuyFacture(m_NTPI.lStuffID)
        LoadSellFacture(m_NTPI.lStuffID)
        ' This makes ChkBoxMotanazer and ChBoxIO exclusive, with ChkBoxMotanazer winning. If both
        ' are checked, ChBoxIO is cleared before it is read below, so only LoadIOFacture runs and
        ' the UpdateSanadMotanazer plus LoadStoreIOFactureHistory pair is skipped.
        If ChkBoxMotanazer.Checked = True Then
            ChBoxIO.Checked = False
        End If

        If ChBoxIO.Checked = True Then
            ' UpdateSanadMotanazer runs before the history is read. It only writes
            ' RelatedManualFacture values to the database and adds nothing to the grid.
            UpdateSanadMotanazer(m_NTPI.lStuffID)
            LoadStoreIOFactureHistory(m_NTPI.lStuffID)
        End If

        If ChkBoxMotanazer.Checked = True Then
            LoadIOFacture(m_NTPI.lStuffID)
        End If
        If ChBoxPack.Checked = True Then
            LoadPackForm(m_NTPI.lStuffID)
        End If

        If ChBoxProduce.Checked = True Then
            LoadProduceForm(m_NTPI.lStuffID)
        End If

        If ChkBoxCheckStore.Checked = True Then
            LoadCheckStore(m_NTPI.lStuffID)
        End If

        ' Sort calls PutSortedID, which gives each row its running figures in date order. The
        ' loaders' insertion order and the sums they added to m_lTotalCount do not survive this
        ' step.
        Sort("ColDate")
        ' SelectedRows(0) is indexed directly, so a non-empty grid is expected to have a selected
        ' row at this point. Clearing that selection leaves no row highlighted after a load.
        If dgViewHistory.Rows.Count <> 0 Then
            dgViewHistory.SelectedRows(0).Selected = False
        End If

    End Sub
    ''' <summary>
    ''' Every filter starts checked except ChkBoxMotanazer, so the first view follows the ChBoxIO
    ''' path, which includes UpdateSanadMotanazer, and shows packs, produce forms, stock checks and
    ''' pre-sell lines.
    ''' </summary>
    Private Sub FrmHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ChBoxSell.Checked = True
        ChBoxBuy.Checked = True
        ChBoxIO.Checked = True
        ChBoxPack.Checked = True
        ChBoxPreSell.Checked = True
        ChkBoxCheckStore.Checked = True
        ChBoxProduce.Checked = True

        ChkBoxMotanazer.Checked = False

        Process()

    End Sub

    ''' <summary>
    ''' Adds one item per buy-invoice detail row of the stuff. A pre-invoice line becomes a label
    ''' carrying the invoice number and no count. A final line is skipped when ChBoxBuy is cleared;
    ''' otherwise StuffCount gives a positive input, and a non-zero StuffRetCount turns the item
    ''' into a negative return line.
    ''' </summary>
    Private Sub LoadBuyFacture(ByVal lStuffID As Long)
        Dim ds As New DataSet
        Dim itemSN As New TNeededSNHistoryItems
        ' Only Tables(0) is read. Its rows must carry IsPre, IsDeleted, FormDate, SellerName,
        ' FactureNO, StuffCount and StuffRetCount.
        GVal.g_DatabaseMng.Get_tblBuyFactureDetails(ds, lStuffID)
        Dim cnt As Integer = ds.Tables(0).Rows.Count


        If cnt = 0 Then
        Else


            For i As Integer = 0 To cnt - 1
                Dim HistoryItem As New TNeededProductHistoryItem

                ' IsPre and IsDeleted are assigned without a DBNull test, so both columns must
                ' hold values for the Boolean conversion to succeed.
                HistoryItem.bIsPre = ds.Tables(0).Rows(i).Item("IsPre")
                HistoryItem.bIsDeleted = ds.Tables(0).Rows(i).Item("IsDeleted")
                ' This text later goes through DateTime.Parse in AddRowsToGridView, so it must be
                ' a date the current culture can read.
                HistoryItem.strDate = ds.Tables(0).Rows(i).Item("FormDate")
                ' When SellerName is null, strCust keeps the item's default value.
                If Not IsDBNull(ds.Tables(0).Rows(i).Item("SellerName")) Then
                    HistoryItem.strCust = ds.Tables(0).Rows(i).Item("SellerName")
                End If
                ' Pre-invoice items get no count and never reach m_lTotalCount. Their merge key in
                ' AddRowsToGridView is this numbered label plus an unset numberTransactType.
                If HistoryItem.bIsPre = True Then
                    HistoryItem.strTransactType = "پیش فاکتور خرید شماره : " + ds.Tables(0).Rows(i).Item("FactureNO").ToString
                    AddRowsToGridView(HistoryItem)
                Else
                    ' Only final invoice lines honour ChBoxBuy; pre-invoice lines were already
                    ' added above.
                    If ChBoxBuy.Checked = False Then
                        Continue For
                    End If
                    ' AndAlso keeps the <> comparison away from DBNull values, so a null count
                    ' simply skips the branch.
                    If Not IsDBNull(ds.Tables(0).Rows(i).Item("StuffCount")) AndAlso ds.Tables(0).Rows(i).Item("StuffCount") <> 0 Then
                        HistoryItem.strTransactType = "فاکتور خرید"
                        HistoryItem.strIOType = "ورودی"
                        HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                        HistoryItem.lCount = ds.Tables(0).Rows(i).Item("StuffCount")
                        ' iAction IO makes PutSortedID add this row's ColCount to the loose count.
                        HistoryItem.iAction = TAction.IO
                        HistoryItem.iStatus = TStatus.input
                    End If
                    ' If a line has both counts, this branch runs second and takes the returned
                    ' count off the bought one, so bought 10 and returned 3 count 7.
                    If Not IsDBNull(ds.Tables(0).Rows(i).Item("StuffRetCount")) AndAlso ds.Tables(0).Rows(i).Item("StuffRetCount") <> 0 Then
                        HistoryItem.strTransactType = "فاکتور خرید"
                        HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                        HistoryItem.exprPay = "مرجوعی"
                        HistoryItem.strIOType = "خروجی"
                        ' With no bought count, lCount is 0 here. A return of 3 therefore gives 3
                        ' on this line and -3 on the next.
                        HistoryItem.lCount = ds.Tables(0).Rows(i).Item("StuffRetCount") - HistoryItem.lCount
                        HistoryItem.lCount = -HistoryItem.lCount
                        HistoryItem.iAction = TAction.IO
                        HistoryItem.iStatus = TStatus.output
                    End If

                    ' Deleted lines are still shown, with image 0 in ColDelete, but they add
                    ' nothing to the total.
                    If HistoryItem.bIsDeleted = False Then
                        m_lTotalCount += HistoryItem.lCount
                    End If
                    ' A final line whose two counts are both null or zero is still added, with
                    ' neither branch applied.
                    AddRowsToGridView(HistoryItem)

                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Works like LoadBuyFacture for sell invoice lines, but with the signs reversed: a sale is
    ''' negative and a return is positive. Pre-invoice lines depend on ChBoxPreSell and final lines
    ''' on ChBoxSell.
    ''' </summary>
    Private Sub LoadSellFacture(ByVal lStuffID As Long)
        Dim ds As New DataSet
        Dim ds1 As New DataSet
        Dim itemSN As New TNeededSNHistoryItems

        GVal.g_DatabaseMng.Get_tblSellFactureDetails(ds, lStuffID)
        Dim cnt As Integer = ds.Tables(0).Rows.Count


        If cnt = 0 Then
        Else


            For i As Integer = 0 To cnt - 1
                Dim HistoryItem As New TNeededProductHistoryItem

                HistoryItem.bIsPre = ds.Tables(0).Rows(i).Item("IsPre")
                HistoryItem.bIsDeleted = ds.Tables(0).Rows(i).Item("IsDeleted")
                HistoryItem.strDate = ds.Tables(0).Rows(i).Item("FormDate").ToString
                ' The company name is looked up for every row, including rows that the checkbox
                ' tests below then skip.
                HistoryItem.strCust = GVal.g_DatabaseMng.GetNameOfCompany(ds.Tables(0).Rows(i).Item("PurchaserCPID"))
                If HistoryItem.bIsPre = True Then
                    If ChBoxPreSell.Checked = False Then
                        Continue For
                    End If
                    HistoryItem.strTransactType = "پیش فاکتور فروش شماره : " + ds.Tables(0).Rows(i).Item("FactureNO").ToString
                    AddRowsToGridView(HistoryItem)

                Else
                    If ChBoxSell.Checked = False Then
                        Continue For
                    End If
                    ' The label is set before the count tests, so a final line with both counts
                    ' null or zero still shows the sell label.
                    HistoryItem.strTransactType = "فاکتور فروش"
                    If Not IsDBNull(ds.Tables(0).Rows(i).Item("StuffCount")) AndAlso ds.Tables(0).Rows(i).Item("StuffCount") <> 0 Then
                        HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                        HistoryItem.strIOType = "خروجی"
                        HistoryItem.lCount = ds.Tables(0).Rows(i).Item("StuffCount")
                        ' A sale of 4 becomes -4 here.
                        HistoryItem.lCount = -HistoryItem.lCount
                        HistoryItem.iStatus = TStatus.output
                    End If

                    ' If both counts are set, the return is added back to the sold count, as in
                    ' LoadBuyFacture: sold 4 and returned 3 count -1.
                    If Not IsDBNull(ds.Tables(0).Rows(i).Item("StuffRetCount")) AndAlso ds.Tables(0).Rows(i).Item("StuffRetCount") <> 0 Then
                        HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                        HistoryItem.strIOType = "ورودی"
                        HistoryItem.lCount += ds.Tables(0).Rows(i).Item("StuffRetCount")
                        HistoryItem.iStatus = TStatus.input
                        HistoryItem.exprPay = "مرجوعی"
                        HistoryItem.stuffRetCount = True
                    End If
                    If HistoryItem.bIsDeleted = False Then
                        m_lTotalCount += HistoryItem.lCount
                    End If
                    ' iAction is set after both count branches, so it is IO even when neither
                    ' applied, and PutSortedID adds its ColCount to the loose count.
                    HistoryItem.iAction = TAction.IO

                    AddRowsToGridView(HistoryItem)
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Maps store IO documents for the ChkBoxMotanazer path. Every row is shown whatever the
    ''' checkboxes say, IO decides the sign, and only non-deleted rows add to m_lTotalCount.
    ''' </summary>
    Private Sub LoadIOFacture(ByVal lStuffID As Long)
        Dim ds As New DataSet
        GVal.g_DatabaseMng.Get_tblStoreIOFacture(ds, lStuffID)
        Dim cnt As Integer = ds.Tables(0).Rows.Count


        If cnt = 0 Then
        Else


            For i As Integer = 0 To cnt - 1
                Dim HistoryItem As New TNeededProductHistoryItem

                HistoryItem.bIsDeleted = ds.Tables(0).Rows(i).Item("IsDeleted")
                HistoryItem.strDate = ds.Tables(0).Rows(i).Item("FormDate").ToString
                ' CompanyPersonName is assigned without a DBNull test, so it must hold a value.
                HistoryItem.strCust = ds.Tables(0).Rows(i).Item("CompanyPersonName")
                HistoryItem.strTransactType = "سندانبار "
                HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                ' The FType text is shown in the ExprSanad column.
                HistoryItem.exprPay = ds.Tables(0).Rows(i).Item("FType").ToString
                ' StuffCount is read as text and converted implicitly to the count, so the column
                ' must hold a number.
                HistoryItem.lCount = (ds.Tables(0).Rows(i).Item("StuffCount").ToString)
                HistoryItem.iAction = TAction.IO
                ' The IO value's text, True or False as a bit column prints it, converts to
                ' Boolean. A true value marks an output, so a count of 5 becomes -5.
                Dim IsOutput As Boolean = ds.Tables(0).Rows(i).Item("IO").ToString
                If IsOutput Then
                    HistoryItem.strIOType = "خروجی"
                    HistoryItem.lCount = -HistoryItem.lCount
                    HistoryItem.iStatus = TStatus.output
                Else

                    HistoryItem.strIOType = "ورودی"
                    HistoryItem.iStatus = TStatus.input
                End If
                If HistoryItem.bIsDeleted = False Then
                    m_lTotalCount += HistoryItem.lCount
                End If
                AddRowsToGridView(HistoryItem)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Uses the same row mapping as LoadIOFacture, column for column, but reads
    ''' Get_tblStoreIOFactureHistory. Process calls it on the ChBoxIO path, right after
    ''' UpdateSanadMotanazer.
    ''' </summary>
    Private Sub LoadStoreIOFactureHistory(ByVal lStuffID As Long)
        Dim ds As New DataSet
        GVal.g_DatabaseMng.Get_tblStoreIOFactureHistory(ds, lStuffID)
        Dim cnt As Integer = ds.Tables(0).Rows.Count


        If cnt = 0 Then
        Else


            For i As Integer = 0 To cnt - 1
                Dim HistoryItem As New TNeededProductHistoryItem

                HistoryItem.bIsDeleted = ds.Tables(0).Rows(i).Item("IsDeleted")
                HistoryItem.strDate = ds.Tables(0).Rows(i).Item("FormDate").ToString
                HistoryItem.strCust = ds.Tables(0).Rows(i).Item("CompanyPersonName")
                HistoryItem.strTransactType = "سندانبار "
                HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                HistoryItem.exprPay = ds.Tables(0).Rows(i).Item("FType").ToString
                HistoryItem.lCount = (ds.Tables(0).Rows(i).Item("StuffCount").ToString)
                HistoryItem.iAction = TAction.IO
                Dim IsOutput As Boolean = ds.Tables(0).Rows(i).Item("IO").ToString
                If IsOutput Then
                    HistoryItem.strIOType = "خروجی"
                    HistoryItem.lCount = -HistoryItem.lCount
                    HistoryItem.iStatus = TStatus.output
                Else

                    HistoryItem.strIOType = "ورودی"
                    HistoryItem.iStatus = TStatus.input
                End If
                If HistoryItem.bIsDeleted = False Then
                    m_lTotalCount += HistoryItem.lCount
                End If
                AddRowsToGridView(HistoryItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each pack form becomes a pack row. If HasUnPackForm reports an unpack for that form number
    ''' and DateUnPack, the same item is reshaped into an open row dated DateUnPack. Pack rows are
    ''' not filtered on IsDeleted.
    ''' </summary>
    Private Sub LoadPackForm(ByVal lStuffID As Long)
        Dim ds As New DataSet
        Dim strDateUnPack As String
        GVal.g_DatabaseMng.Get_tblStorePackForm(ds, lStuffID)
        Dim cnt As Integer = ds.Tables(0).Rows.Count


        If cnt = 0 Then
        Else


            For i As Integer = 0 To cnt - 1
                Dim HistoryItem As New TNeededProductHistoryItem

                HistoryItem.iAction = TAction.pack
                HistoryItem.lCount = ds.Tables(0).Rows(i).Item("StuffCount")
                HistoryItem.strDate = ds.Tables(0).Rows(i).Item("FormDate").ToString
                HistoryItem.strTransactType = "فرم بسته بندی"
                HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                ' The count is added here on every row; this is the only loader that does not test
                ' deletion first.
                m_lTotalCount += HistoryItem.lCount
                HistoryItem.strIOType = "ورودی/خروجی"
                HistoryItem.iStatus = TStatus.pack
                ' Forcing False means a pack row is never tagged as deleted, so it always counts
                ' in PutSortedID.
                HistoryItem.bIsDeleted = False
                AddRowsToGridView(HistoryItem)
                If Not IsDBNull(ds.Tables(0).Rows(i).Item("DateUnPack").ToString) Then
                    strDateUnPack = ds.Tables(0).Rows(i).Item("DateUnPack").ToString
                Else
                    strDateUnPack = ""
                End If
                ' HasUnPackForm receives the raw FactureNO cell value together with the DateUnPack
                ' text.
                If GVal.g_DatabaseMng.HasUnPackForm(ds.Tables(0).Rows(i).Item("FactureNO"), strDateUnPack) Then
                    ' The pack row's cells are already written, so these assignments only shape
                    ' the open row. Its label differs from the pack label, so AddRowsToGridView
                    ' adds it as a separate row even though it has the same number.
                    HistoryItem.iAction = TAction.open
                    HistoryItem.lCount = ds.Tables(0).Rows(i).Item("StuffCount")
                    HistoryItem.strDate = ds.Tables(0).Rows(i).Item("DateUnPack").ToString
                    HistoryItem.strTransactType = "فرم بازگشایی"
                    HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                    HistoryItem.strIOType = "بازگشایی"

                    HistoryItem.strIOType = "ورودی/خروجی"
                    HistoryItem.iStatus = TStatus.open
                    ' Only IO rows get image 0 for deleted, so this open row keeps image 1 in
                    ' ColDelete.
                    HistoryItem.bIsDeleted = True
                    AddRowsToGridView(HistoryItem)
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Makes two passes over one DataSet. Components used on a produce form become negative
    ''' outputs, and products made become positive inputs. Both are produce rows, which PutSortedID
    ''' adds to the loose count with their sign, so 3 components used gives -3.
    ''' </summary>
    Private Sub LoadProduceForm(ByVal lStuffID As Long)
        Dim ds As New DataSet
        GVal.g_DatabaseMng.Get_tblSTORE_ProduceComponents(ds, lStuffID)
        Dim cnt As Integer = ds.Tables(0).Rows.Count


        If cnt = 0 Then
        Else


            For i As Integer = 0 To cnt - 1
                Dim HistoryItem As New TNeededProductHistoryItem

                HistoryItem.bIsDeleted = ds.Tables(0).Rows(i).Item("IsDeleted")
                HistoryItem.strDate = ds.Tables(0).Rows(i).Item("FormDate").ToString
                HistoryItem.strTransactType = "فرم تولید"
                HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                HistoryItem.strIOType = "خروجی"
                HistoryItem.lCount = (ds.Tables(0).Rows(i).Item("StuffCount").ToString)
                HistoryItem.lCount = -HistoryItem.lCount
                If HistoryItem.bIsDeleted = False Then
                    m_lTotalCount += HistoryItem.lCount
                End If
                HistoryItem.iAction = TAction.produce
                HistoryItem.iStatus = TStatus.output
                AddRowsToGridView(HistoryItem)
            Next

        End If
        ' Clear removes the component rows but keeps the tables, so the rows read below come only
        ' from the second query.
        ds.Clear()
        GVal.g_DatabaseMng.Get_tblSTORE_ProduceProduct(ds, lStuffID)
        cnt = ds.Tables(0).Rows.Count


        If cnt = 0 Then
        Else


            For i As Integer = 0 To cnt - 1
                Dim HistoryItem As New TNeededProductHistoryItem

                HistoryItem.bIsDeleted = ds.Tables(0).Rows(i).Item("IsDeleted")
                HistoryItem.strDate = ds.Tables(0).Rows(i).Item("FormDate").ToString
                ' This is the same label as the component pass, so a form that both uses and makes
                ' this item merges into one row. Using 2 and making 5 on one form shows a single
                ' row of 3 in the input colour.
                HistoryItem.strTransactType = "فرم تولید"
                HistoryItem.numberTransactType = ds.Tables(0).Rows(i).Item("FactureNO").ToString
                HistoryItem.strIOType = "ورودی"
                HistoryItem.lCount = (ds.Tables(0).Rows(i).Item("StuffCount").ToString)
                If HistoryItem.bIsDeleted = False Then
                    m_lTotalCount += HistoryItem.lCount
                End If
                HistoryItem.iAction = TAction.produce
                HistoryItem.iStatus = TStatus.input
                AddRowsToGridView(HistoryItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Stock-check rows are for display only. They carry their own counts, are tagged 1000 by their
    ''' overload, and are always appended, never merged.
    ''' </summary>
    Private Sub LoadCheckStore(ByVal lStuffID As Long)
        Dim ds As New DataSet
        GVal.g_DatabaseMng.Get_tblCheckStore(ds, lStuffID)
        Dim cnt As Integer = ds.Tables(0).Rows.Count


        If cnt = 0 Then
        Else

            For i As Integer = 0 To cnt - 1
                Dim HistoryItem As New TNeededCheckStoreItems

                ' CheckDate, UserName, CountWithoutPack and CountPack are read without DBNull
                ' tests; only Comment may be null.
                HistoryItem.strCheckDate = ds.Tables(0).Rows(i).Item("CheckDate")
                HistoryItem.strUserName = ds.Tables(0).Rows(i).Item("UserName")
                HistoryItem.iCountWithoutPack = ds.Tables(0).Rows(i).Item("CountWithoutPack")
                HistoryItem.iCountPack = ds.Tables(0).Rows(i).Item("CountPack")
                If Not IsDBNull(ds.Tables(0).Rows(i).Item("Comment")) Then
                    HistoryItem.strComment = ds.Tables(0).Rows(i).Item("Comment")
                End If

                AddRowsToGridView(HistoryItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Tag 1000 marks the row so PutSortedID skips it. The check date is stored as Persian text; its
    ''' one-digit fields are zero-padded so that it sorts among the other rows' dates.
    ''' </summary>
    Private Sub AddRowsToGridView(ByVal NCSI As TNeededCheckStoreItems)
        ' This overload always appends a new row and never looks for an existing row to merge
        ' into.
        dgViewHistory.Rows.Add()

        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Tag = 1000

        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).DefaultCellStyle.BackColor = Color.FromArgb(255, 206, 231)

        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).DefaultCellStyle.ForeColor = Color.FromArgb(94, 0, 0)
        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).DefaultCellStyle.Font = lblType.Font

        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColDelete").Value = ImageList1.Images.Item(1)

        ' \b(\d)\b matches a digit that stands alone between boundaries. A field of 5 becomes 05,
        ' while 12 stays 12 because neither of its digits stands alone.
        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColDate").Value = System.Text.RegularExpressions.Regex.Replace(NCSI.strCheckDate, "\b(\d)\b", "0$1")

        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColCust").Value = NCSI.strUserName
        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColTransactType").Value = "انبار گردانی"

        ' PutSortedID skips rows tagged 1000, so these stock-check counts are never overwritten by
        ' the running figures.
        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColCountOfWithoutPack").Value = NCSI.iCountWithoutPack
        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColCountOfPack").Value = NCSI.iCountPack
        dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColComment").Value = NCSI.strComment
    End Sub

    ''' <summary>
    ''' Either appends a new row or merges the item into the first row whose tedadSanad and
    ''' ColTransactType match its numberTransactType and strTransactType. A merge only adds lCount
    ''' to ColCount and recolours by iStatus; date, customer, labels, action and tag keep the first
    ''' item's values. For example, sell invoice 7 with lines of -2 and -3 becomes one row of -5.
    ''' </summary>
    Private Sub AddRowsToGridView(ByVal NPHI As TNeededProductHistoryItem)
        Dim bIsCheckFence As Boolean = False ' متغیر برای حلقه
        Dim iRowCheckFence As Integer ' اندیس فنس

        ' Rows from both overloads are scanned. The first match ends the loop and leaves
        ' iRowCheckFence on that row for the merge branch.
        For iRowCheckFence = 0 To dgViewHistory.Rows.Count - 1
            If dgViewHistory.Rows(iRowCheckFence).Cells("tedadSanad").Value = NPHI.numberTransactType And _
                    dgViewHistory.Rows(iRowCheckFence).Cells("ColTransactType").Value = NPHI.strTransactType Then
                bIsCheckFence = True
                Exit For
            End If
        Next

        If bIsCheckFence = False Then
            Dim dateJalali As DateTime
            Dim perC As Globalization.PersianCalendar = New Globalization.PersianCalendar
            dgViewHistory.Rows.Add()


            ' This ID is only provisional; PutSortedID renumbers every row after the sort.
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColID").Value = dgViewHistory.Rows.Count
            ' Only IO rows can show image 0; every other action shows image 1, even when flagged
            ' deleted.
            If NPHI.iAction = TAction.IO Then
                If NPHI.bIsDeleted = True Then
                    dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColDelete").Value = ImageList1.Images.Item(0)
                Else
                    dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColDelete").Value = ImageList1.Images.Item(1)
                End If
            Else
                dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColDelete").Value = ImageList1.Images.Item(1)
            End If
            ' A deleted IO or produce line is tagged True so PutSortedID leaves it out of the figures. An
            ' open row's flag only tells that its pack form was unpacked, and it counts.
            If NPHI.bIsDeleted = True And NPHI.iAction <> TAction.open Then
                dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Tag = True
            End If

            ' The text is parsed as a Gregorian DateTime and then split into Persian-calendar
            ' fields for display.
            dateJalali = DateTime.Parse(NPHI.strDate)
            ' Fields are zero-padded, so month 1 shows as 01: the sort in Process compares this
            ' ColDate text, and month 9 must come before month 10.
            NPHI.strDate = perC.GetYear(dateJalali) & "/" & perC.GetMonth(dateJalali).ToString("00") & "/" & perC.GetDayOfMonth(dateJalali).ToString("00") & " " & perC.GetHour(dateJalali).ToString("00") & ":" & perC.GetMinute(dateJalali).ToString("00") & ":" & perC.GetSecond(dateJalali).ToString("00")
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColDate").Value = NPHI.strDate
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColCust").Value = NPHI.strCust
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColTransactType").Value = NPHI.strTransactType
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColIOType").Value = NPHI.strIOType
            ' ColIsPre, ColAction and ColCount are what PutSortedID reads to build the running
            ' figures.
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColIsPre").Value = NPHI.bIsPre
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColCount").Value = NPHI.lCount
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColAction").Value = NPHI.iAction
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ColStatus").Value = NPHI.iStatus
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("ExprSanad").Value = NPHI.exprPay
            dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).Cells("tedadSanad").Value = NPHI.numberTransactType

            ' Pre-invoice rows are grey whatever their status. Other rows take the colour of their
            ' iStatus, and any status outside the four keeps the default colour.
            If NPHI.bIsPre = False Then
                If NPHI.iStatus = TStatus.output Then
                    dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).DefaultCellStyle.BackColor = Color.FromArgb(170, 255, 170)
                ElseIf NPHI.iStatus = TStatus.input Then
                    dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).DefaultCellStyle.BackColor = Color.FromArgb(155, 205, 255)
                ElseIf NPHI.iStatus = TStatus.pack Then
                    dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).DefaultCellStyle.BackColor = Color.FromArgb(255, 221, 204)
                ElseIf NPHI.iStatus = TStatus.open Then
                    dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).DefaultCellStyle.BackColor = Color.LightYellow
                End If
            Else
                dgViewHistory.Rows(dgViewHistory.Rows.Count - 1).DefaultCellStyle.BackColor = Color.LightGray
            End If
        Else
            ' The count is added to ColCount by late-bound += on the cell's value. The row then
            ' takes the colour of the item merged last.
            dgViewHistory.Rows(iRowCheckFence).Cells("ColCount").Value += NPHI.lCount


            If NPHI.iStatus = TStatus.output Then
                dgViewHistory.Rows(iRowCheckFence).DefaultCellStyle.BackColor = Color.FromArgb(170, 255, 170)
            ElseIf NPHI.iStatus = TStatus.input Then
                dgViewHistory.Rows(iRowCheckFence).DefaultCellStyle.BackColor = Color.FromArgb(155, 205, 255)
            ElseIf NPHI.iStatus = TStatus.pack Then
                dgViewHistory.Rows(iRowCheckFence).DefaultCellStyle.BackColor = Color.FromArgb(255, 221, 204)
            ElseIf NPHI.iStatus = TStatus.open Then
                dgViewHistory.Rows(iRowCheckFence).DefaultCellStyle.BackColor = Color.LightYellow
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reruns Process with the current checkboxes. Clearing the rows and the total first is needed
    ''' because AddRowsToGridView would otherwise merge the new items into the old rows with the
    ''' same number and label, doubling their counts.
    ''' </summary>
    Private Sub btnComputeHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComputeHistory.Click

        m_lTotalCount = 0
        dgViewHistory.Rows.Clear()

        Process()
    End Sub

    ''' <summary>
    ''' Renumbers the rows and rebuilds the running figures in whatever order the grid now shows, so
    ''' the figures follow that order.
    ''' </summary>
    Private Sub dgViewHistory_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgViewHistory.ColumnHeaderMouseClick
        PutSortedID()
    End Sub

    ''' <summary>
    ''' Sorts ascending on the column's cell values. ColDate holds text, and its zero-padded fields
    ''' make the string order match time order.
    ''' </summary>
    Private Sub Sort(ByVal strColName As String)
        dgViewHistory.Sort(dgViewHistory.Columns(strColName), System.ComponentModel.ListSortDirection.Ascending)
        PutSortedID()
    End Sub

    ''' <summary>
    ''' Walks the rows top to bottom, keeping three running figures: loose count, count inside
    ''' packs, and number of packs. IO and produce rows add ColCount to loose. A pack row moves its
    ''' count from loose to in-pack and adds one pack, and an open row reverses that. Buy 20, pack
    ''' 10, then open it gives loose 20, then loose 10 with in-pack 10 and 1 pack, then loose 20
    ''' with 0 and 0.
    ''' </summary>
    Private Sub PutSortedID()
        m_lTotalCount = 0


        Dim lCountOfPack As Long = 0, lCountOfInPack As Long = 0, lCountOfWithoutPack As Long = 0
        For iRowIndex = 0 To dgViewHistory.Rows.Count - 1
            dgViewHistory.Rows(iRowIndex).Cells("ColID").Value = iRowIndex + 1

            ' Rows tagged 1000 are numbered but keep their own counts and take no part in the
            ' running figures.
            If dgViewHistory.Rows(iRowIndex).Tag <> 1000 Then
                ' Pre-invoice and deleted rows leave the figures unchanged but still show the running
                ' values.
                If Not dgViewHistory.Rows(iRowIndex).Cells("ColIsPre").Value And dgViewHistory.Rows(iRowIndex).Tag <> True Then
                    If dgViewHistory.Rows(iRowIndex).Cells("ColAction").Value = TAction.IO Then
                        lCountOfWithoutPack += dgViewHistory.Rows(iRowIndex).Cells("ColCount").Value
                    ElseIf dgViewHistory.Rows(iRowIndex).Cells("ColAction").Value = TAction.open Then
                        lCountOfPack -= 1
                        lCountOfInPack -= dgViewHistory.Rows(iRowIndex).Cells("ColCount").Value
                        lCountOfWithoutPack += dgViewHistory.Rows(iRowIndex).Cells("ColCount").Value
                    ElseIf dgViewHistory.Rows(iRowIndex).Cells("ColAction").Value = TAction.pack Then
                        lCountOfPack += 1
                        lCountOfInPack += dgViewHistory.Rows(iRowIndex).Cells("ColCount").Value
                        lCountOfWithoutPack -= dgViewHistory.Rows(iRowIndex).Cells("ColCount").Value
                    ElseIf dgViewHistory.Rows(iRowIndex).Cells("ColAction").Value = TAction.produce Then
                        lCountOfWithoutPack += dgViewHistory.Rows(iRowIndex).Cells("ColCount").Value
                    End If
                End If


                ' Each row shows the figures after its own line. The total is loose plus in-pack,
                ' and the pack count is not added.
                m_lTotalCount = lCountOfInPack + lCountOfWithoutPack
                dgViewHistory.Rows(iRowIndex).Cells("ColTotalCount").Value = m_lTotalCount
                dgViewHistory.Rows(iRowIndex).Cells("ColCountOfInPack").Value = lCountOfInPack
                dgViewHistory.Rows(iRowIndex).Cells("ColCountOfPack").Value = lCountOfPack
                dgViewHistory.Rows(iRowIndex).Cells("ColCountOfWithoutPack").Value = lCountOfWithoutPack
            End If
            ' This colouring runs for every row, including stock-check rows, which take the sign
            ' of the running total from the rows above them.
            If m_lTotalCount < 0 Then
                dgViewHistory.Rows(iRowIndex).Cells("ColTotalCount").Style.ForeColor = Color.Red
            Else
                dgViewHistory.Rows(iRowIndex).Cells("ColTotalCount").Style.ForeColor = Color.DarkGreen
            End If

        Next

        ' A total of zero turns the labels red along with negative totals, whereas a per-row total
        ' of zero is shown green.
        If m_lTotalCount > 0 Then
            lblTotalCountHeader.ForeColor = Color.Green
            lblTotalCount.ForeColor = Color.Green
            lblTotalCount.Text = m_lTotalCount.ToString
        Else
            lblTotalCountHeader.ForeColor = Color.Red
            lblTotalCount.ForeColor = Color.Red
            lblTotalCount.Text = m_lTotalCount.ToString
        End If


    End Sub
    ''' <summary>
    ''' For each store IO detail row of StuffId, takes its document (column 1, used as
    ''' ParentFormId). For each line of that document, it looks for a line with the same StuffName
    ''' and StuffSerialNO on a document of the opposite IO. On a match, this line's
    ''' RelatedManualFacture gets the found document's FactureNo, and the found line's gets column 3
    ''' of this document's master row.
    ''' </summary>
    Private Sub UpdateSanadMotanazer(ByVal StuffId As Integer)

        Dim ds As New DataSet
        Dim _FactureStuffName As String = ""
        Dim _IO As Boolean = False
        Dim _SerialStuff As String = ""
        Dim i, j As Integer
        Dim loacl As Boolean
        Dim sqlquery As String
        Dim sqlselect As String = "Select * from tblSTORE_StoreIOFactureDetails where stuffId=" & StuffId
        Dim da1 As New SqlClient.SqlDataAdapter(sqlselect, m_NorvivexCoConnection)
        ' Each named table (tblStuffId, DetailtblFacture, MastertblFacture, tblSearch) is created
        ' by its first Fill and reused by later Fills. That is why each one is emptied after use,
        ' so Rows(0) always means the current lookup.
        da1.Fill(ds, "tblStuffId")


        ' There is one outer pass per detail row of the stuff; i and loacl start at VB's defaults,
        ' 0 and False.
        While i < ds.Tables("tblStuffId").Rows.Count

            sqlquery = "select * from tblSTORE_StoreIOFactureDetails where ParentFormId=@ParentFormId"
            Dim da As New SqlClient.SqlDataAdapter(sqlquery, m_NorvivexCoConnection)
            da.SelectCommand.Parameters.AddWithValue("@ParentFormId", ds.Tables("tblStuffId").Rows(i).Item(1))
            ' Fill appends to DetailtblFacture, which is emptied at the end of each pass so this
            ' pass sees only its own document's lines.
            da.Fill(ds, "DetailtblFacture")
            Dim UpdateStuffID As Integer

            If i = 0 Or loacl = True Then
                UpdateStuffID = ds.Tables("DetailtblFacture").Rows(0).Item(1)
                For j = 0 To ds.Tables("DetailtblFacture").Rows.Count - 1
                    Dim da2 As New SqlClient.SqlDataAdapter("select * from tblSTORE_StoreIOFacture where FormId=@FormId", m_NorvivexCoConnection)
                    ' FormId comes from Rows(0), so every inner pass reloads the same master row,
                    ' the document of all these lines.
                    da2.SelectCommand.Parameters.AddWithValue("@FormId", ds.Tables("DetailtblFacture").Rows(0).Item(1))
                    da2.Fill(ds, "MastertblFacture")

                    _FactureStuffName = ds.Tables("DetailtblFacture").Rows(j).Item(5).ToString
                    _IO = ds.Tables("MastertblFacture").Rows(0).Item(6)

                    Dim _NewIO As Integer
                    ' The search looks for the opposite direction: a document with IO true is
                    ' matched against documents with IO 0, and a false one against IO 1.
                    If _IO = True Then
                        _NewIO = 0
                    Else
                        _NewIO = 1
                    End If

                    _SerialStuff = ds.Tables("DetailtblFacture").Rows(j).Item(4).ToString
                    ' Only _NewIO, an Integer of 0 or 1, is concatenated into the text; the name
                    ' and serial go in as parameters.
                    Dim query As String = " select * from tblstore_storeiofacture as s inner join tblSTORE_StoreIOFactureDetails as sd on s.FormID=sd.ParentFormID and s.IO= " & _NewIO & " where sd.StuffName=@StuffName and sd.StuffSerialNO=@StuffSerialNO"
                    Dim da3 As New SqlClient.SqlDataAdapter(query, m_NorvivexCoConnection)
                    da3.SelectCommand.Parameters.AddWithValue("@StuffName", _FactureStuffName)
                    da3.SelectCommand.Parameters.AddWithValue("@StuffSerialNO", _SerialStuff)
                    da3.Fill(ds, "tblSearch")


                    ' Only the first match, Rows(0), is linked, even if several documents share
                    ' the name and serial.
                    If Not ds.Tables("tblSearch").Rows.Count = 0 Then
                        Dim cmd As New SqlClient.SqlCommand
                        cmd.Connection = m_NorvivexCoConnection
                        ' Fill closes a connection it opened itself, so the connection is opened
                        ' here for the two commands and stays open afterwards.
                        If m_NorvivexCoConnection.State = ConnectionState.Closed Then
                            Call m_NorvivexCoConnection.Open()
                        End If
                        cmd.CommandText = "  UPDATE tblSTORE_StoreIOFactureDetails  " & _
                               " SET  RelatedManualFacture = @RelatedManualFacture " & _
                               " WHERE StuffName=@StuffName and ParentFormId=@ParentFormId and" & _
                               " StuffSerialNO=@StuffSerialNO"
                        ' First update: this document's line receives the matching document's
                        ' FactureNo.
                        cmd.Parameters.AddWithValue("@RelatedManualFacture", ds.Tables("tblsearch").Rows(0).Item("FactureNo"))
                        cmd.Parameters.AddWithValue("@StuffName", _FactureStuffName)
                        cmd.Parameters.AddWithValue("@ParentFormId", ds.Tables("DetailtblFacture").Rows(j).Item(1))
                        cmd.Parameters.AddWithValue("@StuffSerialNO", _SerialStuff)

                        ' An exception from either update is swallowed, so a failed write leaves
                        ' that link unchanged and the loop carries on.
                        Try
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception

                        End Try
                        'Update ParentformId
                        cmd.CommandText = "  UPDATE tblSTORE_StoreIOFactureDetails  " & _
                               " SET  RelatedManualFacture = @RelatedManualFacture " & _
                               " WHERE StuffName=@StuffName and ParentFormId=@ParentFormId and" & _
                               " StuffSerialNO=@StuffSerialNO"
                        ' The parameters are cleared before the same names are added again. This
                        ' second update points the other way and targets the matched line through
                        ' its own ParentFormId.
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@RelatedManualFacture", ds.Tables("MastertblFacture").Rows(0).Item(3))
                        cmd.Parameters.AddWithValue("@StuffName", _FactureStuffName)
                        cmd.Parameters.AddWithValue("@ParentFormId", ds.Tables("tblSearch").Rows(0).Item("ParentFormId"))
                        cmd.Parameters.AddWithValue("@StuffSerialNO", _SerialStuff)
                        Try
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception

                        End Try
                        ' Emptied so the next inner pass's Fill cannot leave an earlier match
                        ' sitting in Rows(0).
                        ds.Tables("tblSearch").Rows.Clear()
                    End If
                    ds.Tables("MastertblFacture").Rows.Clear()

                Next
                ds.Tables("DetailtblFacture").Rows.Clear()
            Else
                UpdateStuffID = ds.Tables("DetailtblFacture").Rows(0).Item(1)
                For j = 0 To ds.Tables("DetailtblFacture").Rows.Count - 1
                    Dim da2 As New SqlClient.SqlDataAdapter("select * from tblSTORE_StoreIOFacture where FormId=@FormId", m_NorvivexCoConnection)
                    da2.SelectCommand.Parameters.AddWithValue("@FormId", ds.Tables("DetailtblFacture").Rows(0).Item(1))
                    da2.Fill(ds, "MastertblFacture")

                    _FactureStuffName = ds.Tables("DetailtblFacture").Rows(j).Item(5).ToString
                    _IO = ds.Tables("MastertblFacture").Rows(0).Item(6)

                    Dim _NewIO As Integer
                    If _IO = True Then
                        _NewIO = 0
                    Else
                        _NewIO = 1
                    End If

                    _SerialStuff = ds.Tables("DetailtblFacture").Rows(j).Item(4).ToString
                    Dim query As String = " select * from tblstore_storeiofacture as s inner join tblSTORE_StoreIOFactureDetails as sd on s.FormID=sd.ParentFormID and s.IO= " & _NewIO & " where sd.StuffName=@StuffName and sd.StuffSerialNO=@StuffSerialNO"
                    Dim da3 As New SqlClient.SqlDataAdapter(query, m_NorvivexCoConnection)
                    da3.SelectCommand.Parameters.AddWithValue("@StuffName", _FactureStuffName)
                    da3.SelectCommand.Parameters.AddWithValue("@StuffSerialNO", _SerialStuff)
                    da3.Fill(ds, "tblSearch")


                    If Not ds.Tables("tblSearch").Rows.Count = 0 Then
                        Dim cmd As New SqlClient.SqlCommand
                        cmd.Connection = m_NorvivexCoConnection
                        If m_NorvivexCoConnection.State = ConnectionState.Closed Then
                            Call m_NorvivexCoConnection.Open()
                        End If
                        cmd.CommandText = "  UPDATE tblSTORE_StoreIOFactureDetails  " & _
                               " SET  RelatedManualFacture = @RelatedManualFacture " & _
                               " WHERE StuffName=@StuffName and ParentFormId=@ParentFormId and" & _
                               " StuffSerialNO=@StuffSerialNO"
                        cmd.Parameters.AddWithValue("@RelatedManualFacture", ds.Tables("tblsearch").Rows(0).Item("FactureNo"))
                        cmd.Parameters.AddWithValue("@StuffName", _FactureStuffName)
                        cmd.Parameters.AddWithValue("@ParentFormId", ds.Tables("DetailtblFacture").Rows(j).Item(1))
                        cmd.Parameters.AddWithValue("@StuffSerialNO", _SerialStuff)

                        Try
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception

                        End Try
                        'Update ParentformId
                        cmd.CommandText = "  UPDATE tblSTORE_StoreIOFactureDetails  " & _
                               " SET  RelatedManualFacture = @RelatedManualFacture " & _
                               " WHERE StuffName=@StuffName and ParentFormId=@ParentFormId and" & _
                               " StuffSerialNO=@StuffSerialNO"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@RelatedManualFacture", ds.Tables("MastertblFacture").Rows(0).Item(3))
                        cmd.Parameters.AddWithValue("@StuffName", _FactureStuffName)
                        cmd.Parameters.AddWithValue("@ParentFormId", ds.Tables("tblSearch").Rows(0).Item("ParentFormId"))
                        cmd.Parameters.AddWithValue("@StuffSerialNO", _SerialStuff)
                        Try
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception

                        End Try
                        ds.Tables("tblSearch").Rows.Clear()
                    End If
                    ds.Tables("MastertblFacture").Rows.Clear()

                Next
                ds.Tables("DetailtblFacture").Rows.Clear()
            End If
            ' Setting loacl after the first pass sends every later pass into the first branch as
            ' well.
            loacl = True
            i = i + 1
        End While

        ContextMenuStrip1.Close()
    End Sub
    ''' <summary>
    ''' Links one document in both directions, the same way one pass of UpdateSanadMotanazer does.
    ''' The document is found by the FactureNo in cell index 5 of the selected grid row.
    ''' SelectedRows(0) and Rows(0) are indexed directly, so a row must be selected and a matching
    ''' store IO document must exist.
    ''' </summary>
    Private Sub saveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer = 0
        Dim ds As New DataSet
        Dim _FactureStuffName As String = ""
        Dim _IO As Boolean = False
        Dim _SerialStuff As String = ""
        Dim da1 As New SqlClient.SqlDataAdapter("select * from tblSTORE_StoreIOFacture where factureno=@FactureNO", m_NorvivexCoConnection)
        da1.SelectCommand.Parameters.AddWithValue("@FactureNO", dgViewHistory.SelectedRows(0).Cells(5).Value)
        da1.Fill(ds, "MastertblFacture")
        Dim da As New SqlClient.SqlDataAdapter("select * from tblSTORE_StoreIOFactureDetails where ParentFormId=@ParentFormId", m_NorvivexCoConnection)
        ' Column 0 of the master row is used as the document's FormId when reading its detail
        ' lines.
        da.SelectCommand.Parameters.AddWithValue("@ParentFormId", ds.Tables("MastertblFacture").Rows(0).Item(0))
        da.Fill(ds, "DetailtblFacture")

        For i = 0 To ds.Tables("DetailtblFacture").Rows.Count - 1
            _FactureStuffName = ds.Tables("DetailtblFacture").Rows(i).Item(5).ToString
            ' The master row is loaded once, so every line is matched against the opposite of this
            ' one document's IO.
            _IO = ds.Tables("MastertblFacture").Rows(0).Item(6)

            Dim _NewIO As Integer
            If _IO = True Then
                _NewIO = 0
            Else
                _NewIO = 1
            End If

            _SerialStuff = ds.Tables("DetailtblFacture").Rows(i).Item(4).ToString
            Dim query As String = " select * from tblstore_storeiofacture as s inner join tblSTORE_StoreIOFactureDetails as sd on s.FormID=sd.ParentFormID and s.IO= " & _NewIO & " where sd.StuffName=@StuffName and sd.StuffSerialNO=@StuffSerialNO"
            Dim da3 As New SqlClient.SqlDataAdapter(query, m_NorvivexCoConnection)
            da3.SelectCommand.Parameters.AddWithValue("@StuffName", _FactureStuffName)
            da3.SelectCommand.Parameters.AddWithValue("@StuffSerialNO", _SerialStuff)
            da3.Fill(ds, "tblSearch")


            If Not ds.Tables("tblSearch").Rows.Count = 0 Then
                Dim cmd As New SqlClient.SqlCommand
                cmd.Connection = m_NorvivexCoConnection
                If m_NorvivexCoConnection.State = ConnectionState.Closed Then
                    Call m_NorvivexCoConnection.Open()
                End If
                cmd.CommandText = "  UPDATE tblSTORE_StoreIOFactureDetails  " & _
                       " SET  RelatedManualFacture = @RelatedManualFacture " & _
                       " WHERE StuffName=@StuffName and ParentFormId=@ParentFormId and" & _
                       " StuffSerialNO=@StuffSerialNO"
                cmd.Parameters.AddWithValue("@RelatedManualFacture", ds.Tables("tblsearch").Rows(0).Item("FactureNo"))
                cmd.Parameters.AddWithValue("@StuffName", _FactureStuffName)
                cmd.Parameters.AddWithValue("@ParentFormId", ds.Tables("DetailtblFacture").Rows(i).Item(1))
                cmd.Parameters.AddWithValue("@StuffSerialNO", _SerialStuff)

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try
                'Update ParentformId
                cmd.CommandText = "  UPDATE tblSTORE_StoreIOFactureDetails  " & _
                       " SET  RelatedManualFacture = @RelatedManualFacture " & _
                       " WHERE StuffName=@StuffName and ParentFormId=@ParentFormId and" & _
                       " StuffSerialNO=@StuffSerialNO"
                cmd.Parameters.Clear()
                ' Column 3 of this document's master row is written into the matched line, as in
                ' UpdateSanadMotanazer.
                cmd.Parameters.AddWithValue("@RelatedManualFacture", ds.Tables("MastertblFacture").Rows(0).Item(3))
                cmd.Parameters.AddWithValue("@StuffName", _FactureStuffName)
                cmd.Parameters.AddWithValue("@ParentFormId", ds.Tables("tblSearch").Rows(0).Item("ParentFormId"))
                cmd.Parameters.AddWithValue("@StuffSerialNO", _SerialStuff)
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception

                End Try
                ds.Tables("tblSearch").Rows.Clear()
            End If
        Next

        ContextMenuStrip1.Close()
    End Sub

    ''' <summary>
    ''' On a press over a data row (header presses have RowIndex -1), makes that row the only
    ''' selected one, so SelectedRows(0), which saveToolStripMenuItem_Click reads, is the row under
    ''' the pointer.
    ''' </summary>
    Private Sub dgViewHistory_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgViewHistory.CellMouseDown
        If e.RowIndex > -1 Then

            ' SelectedRows is read afresh on each pass, so index 0 is always the next row still
            ' selected until the originally counted rows are cleared.
            For i As Integer = 0 To dgViewHistory.SelectedRows.Count - 1

                dgViewHistory.SelectedRows(0).Selected = False
            Next


            dgViewHistory.Rows(e.RowIndex).Selected = True
        End If
    End Sub
    ''' <summary>
    ''' Opens a new, modeless frmReportAsnad on each click; this form passes nothing to it.
    ''' </summary>
    Private Sub RepToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepToolStripMenuItem.Click
        Dim frm As New frmReportAsnad
        frm.Show()
    End Sub


End Class
