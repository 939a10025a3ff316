' Data access for the store's accounting and stock screens on SQL Server. It creates and drops
' working tables for running balances (tblSTORE_TotalAcount), stock counters
' (tblSTORE_TotalProduct), stock checks and serial-number history. It reads facture and form
' tables into caller-supplied DataSets, and writes balances, counters and IsDone flags back.
' Several readers select only forms whose IsDone is 0 or NULL and the Set_IsDone methods flip that
' flag, so marking a form done is what keeps it out of the next pass. All methods except CheckUser
' and OpenConnection share one SqlConnection; SqlDataAdapter.Fill opens and closes it on its own
' when it is closed, whereas SqlCommand needs it already open, which is why most writers test
' State and call Open first. Balance queries restrict non-admin users through g_User, which
' CheckUser fills, and most database errors are caught and dropped, so a failed read leaves the
' DataSet as it was and a failed write shows at most as a False result.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports DaldeVo.clsDatabaseManager
Public Class clsDatabaseManager
    ''' <summary>
    ''' The one connection used by every method here except CheckUser and OpenConnection, built from
    ''' the connection string frmProductMng.Con when an instance is constructed. Its open or closed
    ''' state carries over between calls: several writers open it and leave it open, a few close it
    ''' at the end, and Fill restores whatever state it found, so code that runs a SqlCommand should
    ''' check State before calling Open.
    ''' </summary>
    Private m_NorvivexCoConnection As New SqlConnection(frmProductMng.Con)

    ''' <summary>
    ''' Works on the connection passed in, not on the field: the parameter has the field's name and
    ''' hides it inside this body. Only a Closed connection is opened; any other state returns True
    ''' without touching it. False means Open threw, for example on an unreachable server, and the
    ''' exception itself is discarded.
    ''' </summary>
    Public Function OpenConnection(ByVal m_NorvivexCoConnection As SqlConnection) As Boolean
        Try
            If m_NorvivexCoConnection.State = ConnectionState.Closed Then
                m_NorvivexCoConnection.Open()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#Region "tblSTORE_TotalAccount"

    ''' <summary>
    ''' Drop tblSTORE_TotalAcount table from DB
    ''' </summary>
    Public Sub Drop_tblSTORE_TotalAcount()
        ' A missing table or any other error is ignored.
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        ' Opened here only when closed and left open afterwards, because ExecuteNonQuery, unlike
        ' Fill, does not open the connection by itself.
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        Dim strCommdText As String = " drop table [dbo].[tblSTORE_TotalAcount] "
        iCmd.CommandText = strCommdText
        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens the connection if it is closed and leaves it open for the passes that follow. The primary key is added
    ''' only after CREATE TABLE succeeds. If the table already exists, both steps fail silently and the existing table
    ''' is kept.
    ''' </summary>
    Public Sub Create_tblSTORE_TotalAcount()
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        ' ID is an identity starting at 1, which Get_tblTotalAcount(NTAI, iID) and
        ' Delete_tblTotalAccount use to address rows. TotalAcount is a signed bigint, and the
        ' Tasfie, Bedeh and Bestan readers split rows by whether it is zero, positive or negative.
        Dim strCommdText As String = _
        " CREATE TABLE [dbo].[tblSTORE_TotalAcount] ( " & _
        "   [ID]                [bigint] IDENTITY (1, 1)                NOT NULL , " & _
        "   [CompanyPersonID]   [bigint]                                NOT NULL , " & _
        "   [CompanyPersonName] [nvarchar] (50) COLLATE Arabic_CI_AS    NOT NULL , " & _
        "   [QuarintineID]      [bigint]                                NOT NULL , " & _
        "   [QuarintineName]    [nvarchar] (50) COLLATE Arabic_CI_AS    NOT NULL , " & _
        "   [TotalAcount]       [bigint]                                NOT NULL" & _
        " ) ON [PRIMARY]"
        iCmd.CommandText = strCommdText

        Try
            iCmd.ExecuteNonQuery()
            iCmd.CommandText = _
            " ALTER TABLE [dbo].[tblSTORE_TotalAcount] ADD  CONSTRAINT [PK_tblStore_TotalAcount]" & _
            " PRIMARY KEY  CLUSTERED" & _
            " ( " & vbTab & _
            "[ID]" & _
            " )  ON [PRIMARY] "
            Try
                iCmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reads buy factures still open for processing: IsDone = 0 and not deleted. Fill without a
    ''' table name puts rows into the DataSet's default table, so calling this again on the same
    ''' DataSet appends rows instead of replacing them; a query error leaves the DataSet as it was.
    ''' </summary>
    Public Sub Get_tblBuyFacture(ByRef ds As DataSet)
        Dim strSQL As String = " SELECT * FROM tblSTORE_BuyFacture WHERE IsDone = 0 and IsDeleted = 0 "
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same as the buy reader, for tblSTORE_SellFacture: only rows with IsDone = 0 and IsDeleted =
    ''' 0.
    ''' </summary>
    Public Sub Get_tblSellFacture(ByRef ds As DataSet)
        Dim strSQL As String = " SELECT * FROM tblSTORE_SellFacture WHERE IsDone = 0 and IsDeleted = 0"
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Finance forms still to be processed, with the same IsDone = 0 and IsDeleted = 0 filter as
    ''' the two facture readers above.
    ''' </summary>
    Public Sub Get_tblFinanceForm(ByRef ds As DataSet)
        Dim strSQL As String = " SELECT * FROM tblSTORE_FinanceForm WHERE IsDone = 0 and IsDeleted = 0"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' All buy factures of one seller, matched on SellerCPID, with no IsDone or IsDeleted filter,
    ''' so finished and deleted ones are included. Set_IsDone_CP_BuyFacture flags exactly the rows
    ''' this returns.
    ''' </summary>
    Public Sub Get_tblBuyFacture(ByRef ds As DataSet, ByVal iID As Long)
        Dim strSQL As String = " SELECT * FROM tblSTORE_BuyFacture WHERE SellerCPID = " & iID.ToString

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' All sell factures of one purchaser by PurchaserCPID, done and deleted ones included;
    ''' Set_IsDone_CP_SellFacture uses the same match.
    ''' </summary>
    Public Sub Get_tblSellFacture(ByRef ds As DataSet, ByVal iID As Long)
        Dim strSQL As String = " SELECT * FROM tblSTORE_SellFacture WHERE PurchaserCPID = " & iID.ToString

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' All finance forms for one CPID without any status filter; it pairs with
    ''' Set_IsDone_CP_FinanceForm, which matches on the same column.
    ''' </summary>
    Public Sub Get_tblFinanceForm(ByRef ds As DataSet, ByVal iID As Long)
        Dim strSQL As String = " SELECT * FROM tblSTORE_FinanceForm WHERE CPID = " & iID.ToString

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every balance row for an admin; for anyone else only rows whose QuarintineID equals the
    ''' signed-in user's ID.
    ''' </summary>
    Public Sub Get_tblTotalAcount(ByRef ds As DataSet)
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalAcount "
        ' g_User is filled by CheckUser, which sets bAdmin from the user's iLevel and iUserID from
        ' the signed-in Id, so this filter reflects whoever signed in last.
        If Not g_User.bAdmin Then
            strSQL &= " WHERE QuarintineID=" & g_User.iUserID.ToString
        End If

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Get_tblTotalAcount_Tasfie(ByRef ds As DataSet)
        ' Rows with a balance of exactly zero. Together with the > 0 and < 0 readers below, the
        ' three cover every row once.
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalAcount WHERE TotalAcount = 0 "
        If Not g_User.bAdmin Then
            strSQL &= " and QuarintineID=" & g_User.iUserID.ToString
        End If

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Get_tblTotalAcount_Bedeh(ByRef ds As DataSet)
        ' Rows with a positive balance, restricted to the user's QuarintineID unless the user is
        ' an admin.
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalAcount WHERE TotalAcount > 0 "
        If Not g_User.bAdmin Then
            strSQL &= " and QuarintineID=" & g_User.iUserID.ToString
        End If

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Get_tblTotalAcount_Bestan(ByRef ds As DataSet)
        ' Rows with a negative balance; a row holding -500 appears here and in neither of the
        ' other two sign-based readers.
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalAcount WHERE TotalAcount < 0 "
        If Not g_User.bAdmin Then
            strSQL &= " and QuarintineID=" & g_User.iUserID.ToString
        End If

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills NTAI from the balance row with this ID. If the row does not exist, or belongs to
    ''' another QuarintineID while the user is not an admin, the query returns nothing and NTAI
    ''' keeps the values it came in with.
    ''' </summary>
    Public Sub Get_tblTotalAcount(ByRef NTAI As TNeededTotalAccountItems, ByVal iID As Integer)
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalAcount WHERE ID = " & iID.ToString
        If Not g_User.bAdmin Then
            strSQL &= " and QuarintineID=" & g_User.iUserID.ToString
        End If

        Dim ds As New DataSet
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            ' ID is the identity column, so at most one row can match; only row 0 is read.
            Dim i As Integer = ds.Tables(0).Rows.Count
            If i <> 0 Then
                NTAI.lID = ds.Tables(0).Rows(0)("ID")

                NTAI.lCompanyPersonID = ds.Tables(0).Rows(0)("CompanyPersonID")
                NTAI.strCompanyPersonName = ds.Tables(0).Rows(0)("CompanyPersonName")

                NTAI.lQuarintine = ds.Tables(0).Rows(0)("QuarintineID")
                NTAI.strQuarintine = ds.Tables(0).Rows(0)("QuarintineName")

                NTAI.lTotalAcount = ds.Tables(0).Rows(0)("TotalAcount")
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Looks up a customer and its owner for a balance row: fills the CompanyPerson and Quarintine
    ''' fields of TAI but leaves lTotalAcount alone, so the caller sets the amount before passing
    ''' TAI to Set_tblTotalAcount.
    ''' </summary>
    Public Sub Get_tblCompanyPerson_tblQuantine(ByRef TAI As TNeededTotalAccountItems, ByVal lCPID As Long)

        Dim ds As New DataSet
        ' tblIMS_CompanyPerson is joined twice: p is the customer, and cq is the person whose iId
        ' equals q.iPId, the owner recorded in tblIMS_Quarantine for that customer. A customer
        ' without a quarantine row, or whose owner has no person row, produces no result.
        Dim strSQL As String = _
        " SELECT " & _
        " p.iId AS cpID," & _
        " p.chName AS cpName," & _
        " q.iPId AS qID," & _
        " cq.chName AS qFName," & _
        " cq.chPFName AS qName " & _
        " FROM    tblIMS_CompanyPerson p " & _
        "INNER JOIN " & _
        "         tblIMS_Quarantine q " & _
        "ON q.iCPId = p.iId " & _
        "INNER JOIN " & _
        "         tblIMS_CompanyPerson cq " & _
        "ON cq.iId = q.iPId " & _
        " WHERE   (p.iId = " & lCPID.ToString & ")"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)

            ' No match leaves TAI untouched. With several quarantine rows for one customer only
            ' the first returned row is used.
            If ds.Tables(0).Rows.Count = 0 Then Exit Sub

            TAI.lCompanyPersonID = ds.Tables(0).Rows(0)("cpID")
            TAI.strCompanyPersonName = ds.Tables(0).Rows(0)("cpName")

            TAI.lQuarintine = ds.Tables(0).Rows(0)("qID")
            ' Built as cq.chPFName, a space, then cq.chName, because the aliases qName and qFName
            ' stand for chPFName and chName respectively; e.g. chPFName "Ali" and chName "Karimi"
            ' give "Ali Karimi".
            TAI.strQuarintine = ds.Tables(0).Rows(0)("qName") & " " & ds.Tables(0).Rows(0)("qFName")
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Hard delete from the balance table. The shared connection must already be open, as this
    ''' method does not open it and ExecuteNonQuery needs an open connection.
    ''' </summary>
    Public Function Delete_tblTotalAccount(ByVal iID As Integer) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection

        Dim strCommdText As String = ""
        ' -1 is the sentinel for all rows: it clears the whole table, with no per-user
        ' restriction.
        If iID = -1 Then
            strCommdText = " DELETE  FROM tblSTORE_TotalAcount "
        Else
            strCommdText = " DELETE  FROM tblSTORE_TotalAcount WHERE ID = " & iID.ToString
        End If

        iCmd.CommandText = strCommdText
        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Adds an amount to a customer's running balance, creating the row on first use. The existing
    ''' row is found by the CompanyPersonName text through a parameter, not by CompanyPersonID.
    ''' Returns True once the insert or update runs, False on any failure.
    ''' </summary>
    Public Function Set_tblTotalAcount(ByVal TAI As TNeededTotalAccountItems) As Boolean
        Dim ds As New DataSet
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalAcount WHERE CompanyPersonName = @CompanyPersonName "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        ' If(x, "") sends an empty string whenever the name is Nothing, so the parameter always
        ' carries a value.
        da.SelectCommand.Parameters.AddWithValue("@CompanyPersonName", If(TAI.strCompanyPersonName, ""))
        Try
            da.Fill(ds)

            Dim iCmd As New SqlCommand
            iCmd.Connection = Me.m_NorvivexCoConnection

            If ds.Tables(0).Rows.Count = 0 Then
                ' Numeric fields are placed straight into the text while the two names go as
                ' parameters, and the new ID comes from the identity column. E.g. IDs 41 and 7
                ' with amount 1500 produce VALUES (41, @CompanyPersonName, 7, @QuarintineName,
                ' 1500).
                Dim strCommand As String = _
                " INSERT INTO tblSTORE_TotalAcount " & _
                " (CompanyPersonID, CompanyPersonName, QuarintineID, QuarintineName, TotalAcount) " & _
                " VALUES " & _
                " (" & TAI.lCompanyPersonID.ToString & ", @CompanyPersonName, " & TAI.lQuarintine.ToString & ", @QuarintineName, " & TAI.lTotalAcount.ToString & ") "
                iCmd.CommandText = strCommand
                iCmd.Parameters.AddWithValue("@CompanyPersonName", If(TAI.strCompanyPersonName, ""))
                iCmd.Parameters.AddWithValue("@QuarintineName", If(TAI.strQuarintine, ""))
                Try
                    iCmd.ExecuteNonQuery()
                    Return True
                Catch ex As Exception
                End Try
                Return False
            Else
                ' Only the first matching row is updated, by its ID. Worked example: stored 1500
                ' plus an incoming -2000 writes -500, which moves the row from the positive reader
                ' to the negative one.
                Dim lID As Long = ds.Tables(0).Rows(0)("ID")
                Dim lTotalAcount As Long = ds.Tables(0).Rows(0)("TotalAcount")
                lTotalAcount += TAI.lTotalAcount    'add lTotalAcount to primary balance of account
                Dim strCommand As String = " UPDATE tblSTORE_TotalAcount SET TotalAcount=" & lTotalAcount.ToString & " WHERE ID=" & lID.ToString
                iCmd.CommandText = strCommand
                Try
                    iCmd.ExecuteNonQuery()
                    Return True
                Catch ex As Exception
                End Try
                Return False
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

#Region " set tblIsDone "

    ''' <summary>
    ''' Sets or clears IsDone on the form with this FormID in the named table; the table must have
    ''' FormID and IsDone columns, and strTblName goes into the text as given.
    ''' </summary>
    Public Sub Set_IsDone(ByVal strTblName As String, ByVal dID As Decimal, ByVal bVal As Boolean)
        Dim iCmd As New SqlCommand()
        iCmd.Connection = Me.m_NorvivexCoConnection

        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()
        If bVal Then
            iCmd.CommandText = " UPDATE " & strTblName & " SET IsDone=1 WHERE FormID=" & dID.ToString
        Else
            iCmd.CommandText = " UPDATE " & strTblName & " SET IsDone=0 WHERE FormID=" & dID.ToString
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same flag for every row of the named table, with no WHERE clause; passing False reopens
    ''' every form in that table for the next reading pass.
    ''' </summary>
    Public Sub Set_IsDone(ByVal strTblName As String, ByVal bVal As Boolean)
        Dim iCmd As New SqlCommand()
        iCmd.Connection = Me.m_NorvivexCoConnection

        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()
        If bVal Then
            iCmd.CommandText = " UPDATE " & strTblName & " SET IsDone=1 "
        Else
            iCmd.CommandText = " UPDATE " & strTblName & " SET IsDone=0 "
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Flags every buy facture of one seller, the same rows Get_tblBuyFacture(ds, iID) returns; the
    ''' connection is opened here if needed and left open.
    ''' </summary>
    Public Function Set_IsDone_CP_BuyFacture(ByVal lcpID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_BuyFacture SET IsDone=1 WHERE SellerCPID=" & lcpID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_BuyFacture SET IsDone=0 WHERE SellerCPID=" & lcpID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Flags every sell facture of one purchaser by PurchaserCPID, opening the connection when it
    ''' is closed.
    ''' </summary>
    Public Function Set_IsDone_CP_SellFacture(ByVal lcpID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_SellFacture SET IsDone=1 WHERE PurchaserCPID=" & lcpID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_SellFacture SET IsDone=0 WHERE PurchaserCPID=" & lcpID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Flags every finance form with this CPID, opening the connection when it is closed.
    ''' </summary>
    Public Function Set_IsDone_CP_FinanceForm(ByVal lcpID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_FinanceForm SET IsDone=1 WHERE CPID=" & lcpID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_FinanceForm SET IsDone=0 WHERE CPID=" & lcpID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Free-text search over balances with optional sign filters. The text is matched as a
    ''' substring of either name through a parameter, and a whole-number search also matches
    ''' balances equal to it or to its negative. The three flags choose zero, positive and negative
    ''' balances.
    ''' </summary>
    Public Sub Search_tblSTORE_TotalAcount(ByVal strSearch As String, ByRef ds As DataSet, _
                                          ByVal bTasfie As Boolean, ByVal bBedehkar As Boolean, _
                                          ByVal bBestankar As Boolean)
        ' Calls the class's own IsNumeric, not the Visual Basic one; Integer.TryParse in the next
        ' test makes the final call on whether the numeric clause is added.
        Dim bIsNumeric As Boolean = IsNumeric(strSearch)
        Dim iSearch As Integer

        Dim strSQL As String = _
        " SELECT *" & _
        " FROM tblSTORE_TotalAcount " & _
        " WHERE (CompanyPersonName like '%' + @Search + '%' or " & _
        "       QuarintineName    like '%' + @Search + '%' "

        ' E.g. "250" adds "or TotalAcount = 250 or TotalAcount = -250", so a debt and a credit of
        ' the same size both match; "12.5" and "abc" add nothing and only the name matches apply.
        If bIsNumeric AndAlso Integer.TryParse(strSearch, iSearch) Then
            strSQL &= " or TotalAcount = " & iSearch.ToString & " or TotalAcount = " & (-iSearch).ToString
        End If
        ' Closes the parenthesis opened in the WHERE, so the later "and" filters apply to the
        ' whole OR group rather than to its last term.
        strSQL &= ")"

        Dim strCommand As String = ""

        ' All three flags set, or none set, both leave strSQL without any sign filter.
        If bTasfie And bBedehkar And bBestankar Then
        ElseIf Not bTasfie And Not bBedehkar And Not bBestankar Then
        Else
            strSQL &= " and ("
            ' Each flag adds its term, with a leading "or" only once strCommand is non-empty. E.g.
            ' bTasfie False, bBedehkar True, bBestankar True gives " and ( TotalAcount > 0  or
            ' TotalAcount < 0 )".
            If strCommand = "" Then
                If bTasfie Then strCommand &= " TotalAcount = 0 "
            Else
                If bTasfie Then strCommand &= " or TotalAcount = 0 "
            End If
            If strCommand = "" Then
                If bBedehkar Then strCommand &= " TotalAcount > 0 "
            Else
                If bBedehkar Then strCommand &= " or TotalAcount > 0 "
            End If
            If strCommand = "" Then
                If bBestankar Then strCommand &= " TotalAcount < 0 "
            Else
                If bBestankar Then strCommand &= " or TotalAcount < 0 "
            End If
            strSQL &= strCommand & ")"
        End If

        ' Same per-user restriction as the other balance readers, added last and wrapped in its
        ' own parentheses.
        If Not g_User.bAdmin Then
            strSQL &= " and (QuarintineID=" & g_User.iUserID.ToString & ")"
        End If
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        da.SelectCommand.Parameters.AddWithValue("@Search", If(strSearch, ""))
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Users holding an access row for form ID 207. The id column is a user ID, the same value
    ''' compared with QuarintineID in the balance queries.
    ''' </summary>
    ''' <summary>
    ''' The customers that have an owner (tblIMS_Quarantine), one row each; column 0 is the customer's id.
    ''' </summary>
    Public Sub GetCPIDOFCompanyPersonQuarantine(ByRef ds As DataSet)
        Dim da As New SqlDataAdapter(" SELECT DISTINCT iCPId FROM tblIMS_Quarantine WHERE iCPId IS NOT NULL ", m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub GetQuarintineList(ByRef ds As DataSet)
        Dim strSQL As String = _
        " SELECT " & _
        " pa.iUserId AS id," & _
        " p.chUserName AS name " & _
        " FROM    tblIMS_PersonnelAccess pa " & _
        "INNER JOIN " & _
        "         tblIMS_Personnel p " & _
        "ON pa.iUserId = p.iUserId " & _
        " WHERE   (pa.iFormId = 207) "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try

    End Sub
#Region "tblSTORE_TotalProduct"
    ''' <summary>
    ''' Drop tblSTORE_TotalProduct table from DB
    ''' </summary>
    Public Sub Drop_tblSTORE_TotalProduct()
        ' Any failure, such as the table not existing, is swallowed. This method does not open the
        ' connection, so the shared connection must already be open.
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection

        Dim strCommdText As String = " drop table [dbo].[tblSTORE_TotalProduct] "
        iCmd.CommandText = strCommdText
        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Creates the stock counter table with its clustered key and closes the shared connection at
    ''' the end, unlike the balance table's creator, which leaves it open. An existing table makes
    ''' CREATE fail, the key step is then skipped and the table stays as it was.
    ''' </summary>
    Public Sub Create_tblSTORE_TotalProduct()
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        ' Type holds the TProductType code read back by Get_tblTotalProduct; rows of type 1 and 3
        ' are what the Component and Product readers pick out. Comment is the only nullable
        ' column, and Set_tblTotalProduct leaves it NULL.
        Dim strCommdText As String = _
        " CREATE TABLE [dbo].[tblSTORE_TotalProduct] ( " & _
        "   [ID]                  [bigint] IDENTITY (1, 1)              NOT NULL , " & _
        "   [Type]                [smallint]                            NOT NULL , " & _
        "   [StuffID]             [bigint]                              NOT NULL , " & _
        "   [StuffName]           [nvarchar] (50) COLLATE Arabic_CI_AS  NOT NULL , " & _
        "   [CountOfWithoutPack]  [bigint]                              NOT NULL , " & _
        "   [CountOfPack]         [bigint]                              NOT NULL , " & _
        "   [CountOfTotalInPack]  [bigint]                              NOT NULL , " & _
        "   [TotalCount]          [bigint]                              NOT NULL , " & _
        "   [Comment]             [nvarchar] (50) COLLATE Arabic_CI_AS  NULL" & _
        " ) ON [PRIMARY]"
        iCmd.CommandText = strCommdText

        Try
            iCmd.ExecuteNonQuery()
            iCmd.CommandText = _
            " ALTER TABLE [dbo].[tblSTORE_TotalProduct] ADD  CONSTRAINT [PK_tblSTORE_TotalProduct]" & _
            " PRIMARY KEY  CLUSTERED" & _
            " ( " & vbTab & _
            "[ID]" & _
            " )  ON [PRIMARY] "
            Try
                iCmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        ' Closes the connection opened above; the next method that runs a command has to open it
        ' again.
        m_NorvivexCoConnection.Close()
    End Sub
    ''' <summary>
    ''' Returns the same rows as Get_tblTotalProduct(ds): every stock row, with no filter.
    ''' </summary>
    Public Sub Get_tbltotalProduct2(ByRef ds As DataSet)
        Dim strSQL As String = "SELECT * FROM tblSTORE_TotalProduct "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Group components and products of iType 1 or 3, the same two codes used for Type in
    ''' tblSTORE_TotalProduct.
    ''' </summary>
    Public Sub Get_tblIMSGroupComponentProduct(ByRef ds As DataSet)
        Dim strSQL As String = "SELECT  *  FROM tblIMS_GroupComponentProduct WHERE  (iType = 1) OR (iType = 3)"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' All stock counter rows, appended to the DataSet's default table.
    ''' </summary>
    Public Sub Get_tblTotalProduct(ByRef ds As DataSet)
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalProduct  "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills NTPI from the stock row with this ID; a missing row leaves NTPI unchanged. Unlike the
    ''' balance lookup there is no per-user filter.
    ''' </summary>
    Public Sub Get_tblTotalProduct(ByRef NTPI As TNeededTotalProductItems, ByVal iID As Integer)
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalProduct WHERE ID = " & iID.ToString

        Dim ds As New DataSet
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            Dim i As Integer = ds.Tables(0).Rows.Count
            If i <> 0 Then
                NTPI.lID = ds.Tables(0).Rows(0)("ID")

                ' The stored smallint is cast to the TProductType enum, so whatever code the row
                ' holds is carried into iType.
                NTPI.iType = CType(ds.Tables(0).Rows(0)("Type"), TProductType)
                NTPI.lStuffID = ds.Tables(0).Rows(0)("StuffID")
                NTPI.strStuffName = ds.Tables(0).Rows(0)("StuffName")

                NTPI.lCountOfWithoutPack = ds.Tables(0).Rows(0)("CountOfWithoutPack")
                NTPI.lCountOfPack = ds.Tables(0).Rows(0)("CountOfPack")
                NTPI.lCountOfTotalInPack = ds.Tables(0).Rows(0)("CountOfTotalInPack")
                NTPI.lTotalCount = ds.Tables(0).Rows(0)("TotalCount")

                ' Comment is the only nullable column and is read last: a NULL there fails the
                ' String conversion and lands in the Catch after all other fields have been set.
                NTPI.strComment = ds.Tables(0).Rows(0)("Comment")
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stock rows of type 1 only, the same code that the component search flag selects.
    ''' </summary>
    Public Sub Get_tblTotalProduct_Component(ByRef ds As DataSet)
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalProduct WHERE type = 1"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stock rows of type 3 only, the same code that the product search flag selects.
    ''' </summary>
    Public Sub Get_tblTotalProduct_Product(ByRef ds As DataSet)
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalProduct WHERE type = 3"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Header and details are joined on FormID = ParentFactureID, and only detail lines still to be
    ''' processed, IsDone NULL or 0, whose title contains the given text are returned.
    ''' </summary>
    Public Sub Get_tblBuyFactureDetails(ByRef ds As DataSet)
        Dim strSQL As String = _
        " SELECT *" & _
        "  FROM   tblSTORE_SellFacture B        " & _
        " INNER JOIN        " & _
        " tblSTORE_SellFacturesDetails BD        " & _
        " ON B.FormID = BD.ParentFactureID " & _
        " WHERE  ((BD.IsDone IS NULL or BD.IsDone = 0)and ( title like '%خر%')) "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            ' Clear empties the rows of every table in ds first, so each call replaces earlier
            ' results instead of appending to them.
            ds.Clear()
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same join, Clear and IsDone test as the method above; only the title text differs.
    ''' </summary>
    Public Sub Get_tblSellFactureDetails(ByRef ds As DataSet)
        Dim strSQL As String = _
        " SELECT *" & _
        "  FROM   tblSTORE_SellFacture S       " & _
        " INNER JOIN        " & _
        " tblSTORE_SellFacturesDetails SD        " & _
        " ON S.FormID = SD.ParentFactureID " & _
        " WHERE  ((SD.IsDone IS NULL or SD.IsDone = 0) and (title like '%فروش%'))"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            ds.Clear()
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Unprocessed store IO factures with their detail lines, one row per detail line, with the
    ''' header columns repeated on each.
    ''' </summary>
    Public Sub Get_tblStoreIOFacture(ByRef ds As DataSet)
        Dim strSQL As String = _
        " SELECT " & _
        " *  " & _
        " FROM    tblSTORE_StoreIOFacture F         " & _
        " INNER JOIN         " & _
        " tblSTORE_StoreIOFactureDetails FD         " & _
        " ON F.FormID = FD.ParentFormID " & _
        " WHERE   (IsDone = 0) or (IsDone IS NULL) "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Pack forms still to process. The DataSet is not cleared here, so rows from repeated calls
    ''' accumulate.
    ''' </summary>
    Public Sub Get_tblStorePackForm(ByRef ds As DataSet)
        Dim strSQL As String = _
        " SELECT " & _
        " *  " & _
        " FROM    tblSTORE_PackForm " & _
        " WHERE   (IsDone = 0 or IsDone IS NULL) "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Produce forms whose IsDone is 0 or NULL; their components and products are read per form by
    ''' the next two methods.
    ''' </summary>
    Public Sub Get_tblStoreProduceForm(ByRef ds As DataSet)
        Dim strSQL As String = _
        " SELECT " & _
        " * " & _
        " FROM    tblSTORE_ProduceForm " & _
        " WHERE   (IsDone = 0) or (IsDone IS NULL) "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Component lines of one produce form, matched on ParentFormID.
    ''' </summary>
    Public Sub Get_tblStoreProduceComponent(ByRef ds As DataSet, ByVal iFormID As Integer)
        Dim strSQL As String = _
        " SELECT " & _
        " * " & _
        " FROM    tblSTORE_ProduceComponents " & _
        " WHERE   ParentFormID = " & CStr(iFormID)

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Product lines of one produce form, matched on ParentFormID.
    ''' </summary>
    Public Sub Get_tblStoreProduceProduct(ByRef ds As DataSet, ByVal iFormID As Integer)
        Dim strSQL As String = _
        " SELECT " & _
        " * " & _
        " FROM    tblSTORE_ProduceProduct " & _
        " WHERE   ParentFormID = " & CStr(iFormID)

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' FormID of the pack form for this facture number that carries IsDeleted = 1; HasUnPackForm
    ''' tests the same condition.
    ''' </summary>
    Public Function Get_tblStorePackForm_RealatedFormID(ByVal lFactureNo As Long) As Long
        Dim ds As New DataSet
        Dim strSQL As String = _
        " SELECT " & _
        " FormID  " & _
        " FROM    tblSTORE_PackForm " & _
        " WHERE   (FactureNO = " & lFactureNo & ") and (IsDeleted = 1)"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            ' The first FormID is returned as text and converted to Long by the return type. With
            ' no row, Rows(0) throws and -1 is returned; -1 also covers a failed query.
            Return ds.Tables(0).Rows(0)(0).ToString
        Catch ex As Exception
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Detail lines of one pack form, matched on ParentFormID.
    ''' </summary>
    Public Sub Get_tblStorePackFormDeatails(ByRef ds As DataSet, ByVal lParentFormID As Integer)
        Dim strSQL As String = _
        " SELECT " & _
        " *  " & _
        " FROM    tblSTORE_PackFormDetails " & _
        " WHERE   (ParentFormID=" & lParentFormID & ") "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every detail line for one stuff whose header title contains the text, done or not; the ByRef
    ''' parameter is read but never changed.
    ''' </summary>
    Public Sub Get_tblBuyFactureDetails(ByRef ds As DataSet, ByRef lStuffID As Long)
        Dim strSQL As String = _
        " SELECT *" & _
        "  FROM   tblSTORE_SellFacture B        " & _
        " INNER JOIN        " & _
        " tblSTORE_SellFacturesDetails BD        " & _
        " ON B.FormID = BD.ParentFactureID " & _
        " WHERE  (StuffID = " & lStuffID & ") and (title like '%خر%')"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same per-stuff history as the method above, with the other title text.
    ''' </summary>
    Public Sub Get_tblSellFactureDetails(ByRef ds As DataSet, ByRef lStuffID As Long)
        Dim strSQL As String = _
        " SELECT *" & _
        "  FROM   tblSTORE_SellFacture S       " & _
        " INNER JOIN        " & _
        " tblSTORE_SellFacturesDetails SD        " & _
        " ON S.FormID = SD.ParentFactureID " & _
        " WHERE (StuffID = " & lStuffID & ")and (title  like '%فروش%')"
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' IO history for one stuff, joined to tblSTORE_DynamicStoreIO for the IO type. Detail lines
    ''' whose RelatedManualFacture holds a non-zero number are left out, and
    ''' Update_tblStoreIOFactures is what sets that column, so linked factures drop out of this
    ''' history.
    ''' </summary>
    Public Sub Get_tblStoreIOFactureHistory(ByRef ds As DataSet, ByRef lStuffID As Long)
        Dim strSQL As String = _
        " SELECT " & _
        " *  " & _
        " FROM    tblSTORE_StoreIOFacture F         " & _
        " INNER JOIN         " & _
        " tblSTORE_StoreIOFactureDetails FD         " & _
        " ON F.FormID = FD.ParentFormID         " & _
        " INNER JOIN         " & _
        " tblSTORE_DynamicStoreIO IO         " & _
        " ON IO.ID = F.IOTypeID " & _
        " WHERE   (FD.StuffID = " & lStuffID & " and (FD.RelatedManualFacture is  null or FD.RelatedManualFacture=0))"
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same three-table join without the RelatedManualFacture test, so linked factures are
    ''' included.
    ''' </summary>
    Public Sub Get_tblStoreIOFacture(ByRef ds As DataSet, ByRef lStuffID As Long)
        Dim strSQL As String = _
        " SELECT " & _
        " *  " & _
        " FROM    tblSTORE_StoreIOFacture F         " & _
        " INNER JOIN         " & _
        " tblSTORE_StoreIOFactureDetails FD         " & _
        " ON F.FormID = FD.ParentFormID         " & _
        " INNER JOIN         " & _
        " tblSTORE_DynamicStoreIO IO         " & _
        " ON IO.ID = F.IOTypeID " & _
        " WHERE   (FD.StuffID = " & lStuffID & ")"
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Every pack form line for the stuff, with no IsDeleted or IsDone filter.
    ''' </summary>
    Public Sub Get_tblStorePackForm(ByRef ds As DataSet, ByRef lStuffID As Long)
        Dim strSQL As String = _
        " SELECT " & _
        " *  " & _
        " FROM    tblSTORE_PackForm P         " & _
        " INNER JOIN         " & _
        " tblSTORE_PackFormDetails PD         " & _
        " ON P.FormID = PD.ParentFormID " & _
        " WHERE   (PD.StuffID = " & lStuffID & ") "
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Every produce form using the stuff as a component, finished or not.
    ''' </summary>
    Public Sub Get_tblSTORE_ProduceComponents(ByRef ds As DataSet, ByRef lStuffID As Long)
        Dim strSQL As String = _
            " SELECT" & _
            " * " & _
            " FROM   tblSTORE_ProduceComponents PC" & _
            " INNER JOIN" & _
            "  tblSTORE_ProduceForm PF" & _
            " ON PC.ParentFormID = PF.FormID " & _
            " WHERE  (PC.StuffID = " & lStuffID & ")"
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only produce forms with IsFinished = 1 count here, whereas the component reader above
    ''' includes unfinished ones.
    ''' </summary>
    Public Sub Get_tblSTORE_ProduceProduct(ByRef ds As DataSet, ByRef lStuffID As Long)
        Dim strSQL As String = _
                  " SELECT" & _
                  " * " & _
                  " FROM    tblSTORE_ProduceProduct PP" & _
                  " INNER JOIN" & _
                  "  tblSTORE_ProduceForm PF" & _
                  " ON PP.ParentFormID = PF.FormID " & _
                  " WHERE  (PP.StuffID = " & lStuffID & ") AND (PF.IsFinished = 1)"
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True when a pack form with IsDeleted = 1 exists for the facture number, returning that
    ''' form's FormDate through strFormDate. The facture number is ByRef but not changed. With no
    ''' row or on error strFormDate keeps its previous value.
    ''' </summary>
    Public Function HasUnPackForm(ByRef lFactureNo As Long, ByRef strFormDate As String) As Boolean
        Dim ds As New DataSet
        Dim strSQL As String = _
        " SELECT " & _
            " * " & _
            " FROM    tblSTORE_PackForm " & _
            " WHERE   (FactureNo = " & lFactureNo & ") and (IsDeleted = 1)"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                ' FormDate of the first matching row only.
                strFormDate = ds.Tables(0).Rows(0)("FormDate")
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

#Region "set tblIsDone for StuffID"

    ''' <summary>
    ''' Sets or clears IsDone on one line of tblSTORE_SellFacturesDetails by its ID; once set to 1,
    ''' the line stops appearing in the parameterless detail readers, which keep only IsDone NULL or
    ''' 0.
    ''' </summary>
    Public Function Set_IsDone_BuyFactureDetails(ByVal iID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_SellFacturesDetails SET IsDone=1 WHERE ID=" & iID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_SellFacturesDetails SET IsDone=0 WHERE ID=" & iID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Same update as the method above, but it closes the connection afterwards, so a following
    ''' command must reopen it.
    ''' </summary>
    Public Function Set_IsDone_SellFactureDetails(ByVal iID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_SellFacturesDetails SET IsDone=1 WHERE ID=" & iID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_SellFacturesDetails SET IsDone=0 WHERE ID=" & iID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        m_NorvivexCoConnection.Close()
    End Function
    ''' <summary>
    ''' Flags one store IO facture header by FormID; Get_tblStoreIOFacture(ds) skips it once IsDone
    ''' is 1.
    ''' </summary>
    Public Function Set_IsDone_StoreIOFacture(ByVal iID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_StoreIOFacture SET IsDone=1 WHERE FormID=" & iID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_StoreIOFacture SET IsDone=0 WHERE FormID=" & iID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Flags one pack form by FormID, opening the connection when it is closed.
    ''' </summary>
    Public Function Set_IsDone_StorePackForm(ByVal iID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_PackForm SET IsDone=1  WHERE FormID=" & iID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_PackForm SET IsDone=0 WHERE FormID=" & iID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Flags one produce form directly by FormID, whereas Set_IsDone_ProduceForm reaches forms
    ''' through a stuff ID.
    ''' </summary>
    Public Function Set_IsDone_ProduceFormFirst(ByVal iID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_ProduceForm SET IsDone=1 WHERE FormID=" & iID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_ProduceForm SET IsDone=0 WHERE FormID=" & iID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Flags every produce form that uses this stuff as a component. Parent form IDs come from
    ''' tblSTORE_ProduceComponents, and each gets its own UPDATE; a form listing the stuff on two
    ''' lines is updated twice with the same value.
    ''' </summary>
    Public Function Set_IsDone_ProduceForm(ByVal iStuffID As Long, ByVal bVal As Boolean) As Boolean
        Dim ds As New DataSet
        Dim strSQL As String = "select ParentFormID from tblSTORE_ProduceComponents where StuffID=" & iStuffID
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)

        Try
            da.Fill(ds)
            ' No component line for the stuff means there is nothing to update.
            If ds.Tables(0).Rows.Count = 0 Then Exit Function
            For j As Integer = 0 To ds.Tables(0).Rows.Count - 1
                Dim iFormID As Long = ds.Tables(0).Rows(j)("ParentFormID")
                Dim iCmd As New SqlCommand
                iCmd.Connection = Me.m_NorvivexCoConnection
                ' Fill may have left the connection closed, so it is reopened before the first
                ' UPDATE; later iterations find it open.
                If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

                If bVal Then
                    iCmd.CommandText = " UPDATE tblSTORE_ProduceForm SET IsDone=1 WHERE FormID=" & iFormID
                Else
                    iCmd.CommandText = " UPDATE tblSTORE_ProduceForm SET IsDone=0 WHERE FormID=" & iFormID
                End If

                Try
                    iCmd.ExecuteNonQuery()
                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Flags every sell facture detail line for this stuff, across all factures.
    ''' </summary>
    Public Function Set_IsDone_Stuff_BuyFacture(ByVal lStffID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_SellFacturesDetails SET IsDone=1 WHERE StuffID=" & lStffID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_SellFacturesDetails SET IsDone=0 WHERE StuffID=" & lStffID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Same update as the method above, keyed on StuffID.
    ''' </summary>
    Public Function Set_IsDone_Stuff_SellFacture(ByVal lStuffID As Long, ByVal bVal As Boolean) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        If bVal Then
            iCmd.CommandText = " UPDATE tblSTORE_SellFacturesDetails SET IsDone=1 WHERE StuffID=" & lStuffID
        Else
            iCmd.CommandText = " UPDATE tblSTORE_SellFacturesDetails SET IsDone=0 WHERE StuffID=" & lStuffID
        End If

        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Flags the header of every store IO facture that has a detail line for this stuff; a header
    ''' is updated once per matching line.
    ''' </summary>
    Public Function Set_IsDone_Stuff_IOFacture(ByVal lStuffID As Long, ByVal bVal As Boolean) As Boolean
        Dim ds As New DataSet
        Dim strSQL As String = " SELECT * FROM tblSTORE_StoreIOFactureDetails WHERE StuffID = " & lStuffID
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)

        Try
            da.Fill(ds)

            If ds.Tables(0).Rows.Count = 0 Then Exit Function
            For j As Integer = 0 To ds.Tables(0).Rows.Count - 1
                Dim iFormID As Long = ds.Tables(0).Rows(j)("ParentFormID")
                Dim iCmd As New SqlCommand
                iCmd.Connection = Me.m_NorvivexCoConnection
                If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

                If bVal Then
                    iCmd.CommandText = " UPDATE tblSTORE_StoreIOFacture SET IsDone=1 WHERE FormID=" & iFormID
                Else
                    iCmd.CommandText = " UPDATE tblSTORE_StoreIOFacture SET IsDone=0 WHERE FormID=" & iFormID
                End If

                Try
                    iCmd.ExecuteNonQuery()
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Flags every pack form with a detail line for this stuff. Unlike the IO version, the
    ''' connection is not opened here, so the updates need the shared connection already open.
    ''' </summary>
    Public Function Set_IsDone_Stuff_PackForm(ByVal lStuffID As Long, ByVal bVal As Boolean) As Boolean
        Dim ds As New DataSet
        Dim strSQL As String = " SELECT * FROM tblSTORE_PackFormDetails WHERE StuffID = " & lStuffID
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)

        Try
            da.Fill(ds)

            If ds.Tables(0).Rows.Count = 0 Then Exit Function

            For j As Integer = 0 To ds.Tables(0).Rows.Count - 1
                Dim iFormID As Long = ds.Tables(0).Rows(j)("ParentFormID")
                Dim iCmd As New SqlCommand
                iCmd.Connection = Me.m_NorvivexCoConnection

                If bVal Then
                    iCmd.CommandText = " UPDATE tblSTORE_PackForm SET IsDone=1 WHERE FormID=" & iFormID
                Else
                    iCmd.CommandText = " UPDATE tblSTORE_PackForm SET IsDone=0 WHERE FormID=" & iFormID
                End If

                Try
                    iCmd.ExecuteNonQuery()
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Creates the stock row for a stuff if none exists, with the counts from TPI. An existing row
    ''' is left as it is and False is returned; Update_tblTotalProduct is the method that changes
    ''' counts. On success the connection stays open, and every other path closes it.
    ''' </summary>
    Public Function Set_tblTotalProduct(ByVal TPI As TNeededTotalProductItems) As Boolean
        Dim ds As New DataSet
        Dim strSQL As String = " SELECT * FROM tblSTORE_TotalProduct WHERE StuffID = " & TPI.lStuffID.ToString

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)

            Dim iCmd As New SqlCommand
            iCmd.Connection = Me.m_NorvivexCoConnection
            If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

            Dim strCommand As String

            ' Only the no-row case writes; when the StuffID already has a row, nothing is
            ' inserted.
            If ds.Tables(0).Rows.Count = 0 Then
                strCommand = _
                " INSERT INTO tblSTORE_TotalProduct " & _
                " (Type, StuffID, StuffName, CountOfWithoutPack, CountOfPack, CountOfTotalInPack, TotalCount) " & _
                " VALUES " & _
                " (" & CStr(TPI.iType) & ", " & _
                CStr(TPI.lStuffID) & ", " & _
                "@StuffName, " & _
                CStr(TPI.lCountOfWithoutPack) & ", " & _
                CStr(TPI.lCountOfPack) & ", " & _
                CStr(TPI.lCountOfTotalInPack) & ", " & _
                CStr(TPI.lTotalCount) & ") "
                iCmd.CommandText = strCommand
                iCmd.Parameters.AddWithValue("@StuffName", If(TPI.strStuffName, ""))
                Try
                    iCmd.ExecuteNonQuery()
                    Return True
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
        End Try
        m_NorvivexCoConnection.Close()
        Return False
    End Function

    ''' <summary>
    ''' Applies one stock movement to the stuff's counter row. Counts are read, adjusted according
    ''' to TPI.iAction and all four written back, so an action not handled below rewrites the row
    ''' unchanged.
    ''' </summary>
    Public Function Update_tblTotalProduct(ByVal TPI As TNeededTotalProductItems, ByVal blePack As Boolean) As Boolean
        Dim ds As New DataSet
        Dim strSQL As String = "SELECT * FROM tblSTORE_TotalProduct  WHERE StuffID = " & TPI.lStuffID

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Dim iCmd As SqlCommand
        Dim strCommand As String
        Try
            da.Fill(ds)
            ' No row counts as success without writing anything; Set_tblTotalProduct has to create
            ' the row first for a movement to be recorded.
            If ds.Tables(0).Rows.Count = 0 Then
                Return True 'UpdateOK
            End If

            Dim lCOfWithoutPack As Long = ds.Tables(0).Rows(0)("CountOfWithoutPack")
            Dim lCountOfPack As Long = ds.Tables(0).Rows(0)("CountOfPack")
            Dim lCountOfTotalInPack As Long = ds.Tables(0).Rows(0)("CountOfTotalInPack")
            Dim lTotalCount As Long = ds.Tables(0).Rows(0)("TotalCount")

            ' IO adds TPI.lTotalCount to the total. E.g. stored total 30 plus 5 gives 35; if the
            ' stuff has never appeared on a pack form, the unpacked count is set to the new total
            ' 35, otherwise it keeps its stored value.
            If TPI.iAction = TAction.IO Then
                lTotalCount += TPI.lTotalCount

                Dim strSQL1 As String = "Select * from [tblSTORE_PackFormDetails] where StuffId=" & TPI.lStuffID
                Dim A As New SqlDataAdapter(strSQL1, Me.m_NorvivexCoConnection)
                ' The pack-form lookup goes into a second table, "PackUnPack", of the same
                ' DataSet, while Tables(0) still holds the counter row read above.
                A.Fill(ds, "PackUnPack")

                If ds.Tables("PackUnPack").Rows.Count = 0 Then
                    lCOfWithoutPack = lTotalCount
                End If
            ElseIf TPI.iAction = TAction.pack Then
                ' Pack adds the new packs and the units they contain. E.g. stored packs 2, units
                ' in packs 20 and total 30, adding 1 pack of 10, gives 3 and 30; with blePack the
                ' unpacked count becomes 30 - 30 = 0.
                lCountOfPack += TPI.lCountOfPack
                lCountOfTotalInPack += TPI.lCountOfTotalInPack
                If blePack Then lCOfWithoutPack = lTotalCount - lCountOfTotalInPack
            ElseIf TPI.iAction = TAction.open Then
                ' Open takes no counts from TPI and only recomputes the unpacked count from the
                ' stored values when blePack is set: total 30 and 20 units in packs give 10.
                If blePack Then lCOfWithoutPack = lTotalCount - lCountOfTotalInPack
            ElseIf TPI.iAction = TAction.produce Then
                ' Produce adds to both the unpacked count and the total. E.g. stored 10 and 30
                ' with 4 produced become 14 and 34.
                lCOfWithoutPack += TPI.lCountOfWithoutPack
                lTotalCount += TPI.lTotalCount
            End If
            iCmd = New SqlCommand
            iCmd.Connection = Me.m_NorvivexCoConnection
            If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

            ' The row is updated by StuffID with literal numbers, so all four counters end up
            ' exactly as computed above.
            strCommand = " " & _
            " UPDATE tblSTORE_TotalProduct " & _
            "  SET " & _
            " CountOfWithoutPack = " & CStr(lCOfWithoutPack) & _
            "      ,CountOfPack = " & CStr(lCountOfPack) & _
            "      ,CountOfTotalInPack = " & CStr(lCountOfTotalInPack) & _
            "      ,TotalCount = " & CStr(lTotalCount) & _
            "  WHERE StuffID = " & CStr(TPI.lStuffID)
            iCmd.CommandText = strCommand

            Try
                iCmd.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                Return False
            End Try
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Zeroes the four counters instead of deleting, so the stuff keeps its row and
    ''' Update_tblTotalProduct can still find it. -1 zeroes every row, and any other value is a
    ''' StuffID. The connection must already be open.
    ''' </summary>
    Public Function Delete_tblProductAccount(ByVal istuffid As Integer) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection

        Dim strCommdText As String = ""
        If istuffid = -1 Then
            strCommdText = " UPDATE tblSTORE_TotalProduct " & _
            " SET " & _
            " CountOfWithoutPack = 0" & _
            "      ,CountOfPack = 0" & _
            "      ,CountOfTotalInPack = 0" & _
            "      ,TotalCount = 0"
        Else
            strCommdText = " UPDATE tblSTORE_TotalProduct " & _
            " SET " & _
            " CountOfWithoutPack = 0" & _
            "      ,CountOfPack = 0" & _
            "      ,CountOfTotalInPack = 0" & _
            "      ,TotalCount = 0" & _
            "  WHERE StuffID = " & CStr(istuffid)
        End If
        iCmd.CommandText = strCommdText
        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Same zeroing, but keyed on the row ID instead of StuffID, and the connection is opened here
    ''' when closed. -1 again means every row.
    ''' </summary>
    Public Function Delete_tblProductAccountCreate(ByVal iID As Integer) As Boolean
        Dim iCmd As New SqlCommand
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then
            m_NorvivexCoConnection.Open()
            iCmd.Connection = Me.m_NorvivexCoConnection
        End If
        iCmd.Connection = Me.m_NorvivexCoConnection

        Dim strCommdText As String = ""
        If iID = -1 Then
            strCommdText = " UPDATE tblSTORE_TotalProduct " & _
            " SET " & _
            " CountOfWithoutPack = 0" & _
            "      ,CountOfPack = 0" & _
            "      ,CountOfTotalInPack = 0" & _
            "      ,TotalCount = 0"
        Else
            strCommdText = " UPDATE tblSTORE_TotalProduct " & _
            " SET " & _
            " CountOfWithoutPack = 0" & _
            "      ,CountOfPack = 0" & _
            "      ,CountOfTotalInPack = 0" & _
            "      ,TotalCount = 0" & _
            "  WHERE ID = " & CStr(iID)
        End If
        iCmd.CommandText = strCommdText
        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Search over stock rows. The text is matched inside StuffName through a parameter, and a
    ''' whole number also matches any of the four counters equal to it. The two flags select type 1
    ''' or type 3.
    ''' </summary>
    Public Sub Search_tblSTORE_TotalProduct(ByVal strSearch As String, ByRef ds As DataSet, _
        ByVal bComponent As Boolean, ByVal bProduct As Boolean)
        Dim bIsNumeric As Boolean = IsNumeric(strSearch)
        Dim iSearch As Integer

        Dim strSQL As String = _
        " SELECT *" & _
        " FROM tblSTORE_TotalProduct " & _
        " WHERE (StuffName like '%' + @Search + '%'  "

        ' E.g. "20" matches a name containing "20" or any row with 20 unpacked, 20 packs, 20 units
        ' in packs or 20 in total.
        If bIsNumeric AndAlso Integer.TryParse(strSearch, iSearch) Then
            strSQL &= " or CountOfWithoutPack = " & iSearch.ToString & _
             " or CountOfPack = " & iSearch.ToString & _
             " or CountOfTotalInPack = " & iSearch.ToString & _
             " or TotalCount = " & iSearch.ToString
        End If
        strSQL &= ")"

        Dim strCommand As String = ""

        ' Both flags or neither leave strSQL unchanged; with only one of them the clause becomes "
        ' and ( Type = 1 )" or " and ( Type = 3 )".
        If bComponent And bProduct Then
        ElseIf Not bComponent And Not bProduct Then
        Else
            strSQL &= " and ("
            If strCommand = "" Then
                If bComponent Then strCommand &= " Type = 1 "
            Else
                If bComponent Then strCommand &= " or Type = 1 "
            End If
            If strCommand = "" Then
                If bProduct Then strCommand &= " Type = 3 "
            Else
                If bProduct Then strCommand &= " or Type = 3 "
            End If
            strSQL &= strCommand & ")"
        End If

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        da.SelectCommand.Parameters.AddWithValue("@Search", If(strSearch, ""))
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "tblSTORE_CheckStore"

    ''' <summary>
    ''' Creates the stock check table and then its clustered key on ID; the key step runs only when
    ''' CREATE succeeds. The connection is not opened here, so it must already be open.
    ''' </summary>
    Public Sub Create_tblSTORE_CheckStore()
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection

        ' IsDeleted is the soft-delete flag set by Delete_tblCheckStore. CheckDate is nvarchar, so
        ' the latest check in Get_LastCheckStore is chosen by text order.
        Dim strCommdText As String = _
        " CREATE TABLE [dbo].[tblSTORE_CheckStore] ( " & _
        "   [ID]                  [bigint] IDENTITY (1, 1)              NOT NULL , " & _
        "   [IsDeleted]           [bit]                                 NOT NULL , " & _
        "   [UserID]              [int]                                 NOT NULL , " & _
        "   [UserName]            [nvarchar] (50) COLLATE Arabic_CI_AS  NOT NULL , " & _
        "   [StuffID]             [bigint]                              NOT NULL , " & _
        "   [StuffName]           [nvarchar] (50) COLLATE Arabic_CI_AS  NOT NULL , " & _
        "   [CheckDate]           [nvarchar] (50) COLLATE Arabic_CI_AS  NOT NULL , " & _
        "   [CountWithoutPack]    [bigint]                              NOT NULL , " & _
        "   [CountPack]           [bigint]                              NOT NULL , " & _
        "   [ECountWithoutPack]   [bigint]                              NOT NULL , " & _
        "   [ECountPack]          [bigint]                              NOT NULL , " & _
        "   [Comment]             [nvarchar] (50) COLLATE Arabic_CI_AS      NULL  " & _
        " ) ON [PRIMARY]"

        iCmd.CommandText = strCommdText
        Try
            iCmd.ExecuteNonQuery()
            iCmd.CommandText = _
            " ALTER TABLE [dbo].[tblSTORE_CheckStore] ADD " & _
            " CONSTRAINT [PK_tblSTORE_CheckStore]" & _
            " PRIMARY KEY  CLUSTERED" & _
            " ( " & vbTab & _
            "[ID]" & _
            " )  ON [PRIMARY] "
            Try
                iCmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Non-deleted stock checks of one stuff, appended to the DataSet's default table.
    ''' </summary>
    Public Sub Get_tblCheckStore(ByRef ds As DataSet, ByRef lStuffID As Long)
        Dim strSQL As String = _
        " SELECT " & _
        " *  " & _
        " FROM    tblSTORE_CheckStore " & _
        " WHERE   (IsDeleted = 0) and (StuffID = " & lStuffID & ") "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Latest CheckDate among non-deleted checks for the stuff, or "" when there is none. Because
    ''' CheckDate is text, MAX compares character by character: a fixed-width form such as
    ''' yyyy/mm/dd orders by date, while mixed widths need not.
    ''' </summary>
    Public Function Get_LastCheckStore(ByVal lStuffID As Long) As String
        Get_LastCheckStore = ""
        Dim ds As New DataSet
        Dim strSQL As String = _
        " SELECT " & _
        " MAX(CheckDate) AS d  " & _
        " FROM    tblSTORE_CheckStore " & _
        " WHERE   (IsDeleted = 0) and (StuffID = " & lStuffID & ") "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            ' An aggregate returns one row even with no matching checks; MAX is then NULL, the
            ' String conversion throws, and the Catch leaves the result at "".
            If ds.Tables(0).Rows.Count <> 0 Then
                Get_LastCheckStore = ds.Tables(0).Rows(0)(0)
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Inserts one stock check and passes its new ID back through NCSI.lID. bIsDeleted picks 1 or 0
    ''' for IsDeleted; the numbers go into the text and the four strings as parameters. True only
    ''' when both the insert and the ID read succeed.
    ''' </summary>
    Public Function Set_tblCheckStore(ByRef NCSI As TNeededCheckStoreItems) As Boolean
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

        Dim strCommdText As String = _
       " INSERT INTO tblSTORE_CheckStore " & _
       " (IsDeleted, UserID, UserName, StuffID, StuffName, CheckDate, CountWithoutPack, CountPack, ECountWithoutPack, ECountPack, Comment ) " & _
       " VALUES "
        ' The two branches differ only in the IsDeleted literal.
        If NCSI.bIsDeleted Then
            strCommdText &= " (1, " & NCSI.lUserID & ", @UserName, " & NCSI.lStuffID & ", @StuffName, @CheckDate, " & _
                         CStr(NCSI.iCountWithoutPack) & ", " & CStr(NCSI.iCountPack) & ", " & CStr(NCSI.iECountWithoutPack) & ", " & CStr(NCSI.iECountPack) & _
                        ", @Comment) "
        Else
            strCommdText &= " (0, " & NCSI.lUserID & ", @UserName, " & NCSI.lStuffID & ", @StuffName, @CheckDate, " & _
                        CStr(NCSI.iCountWithoutPack) & ", " & CStr(NCSI.iCountPack) & ", " & CStr(NCSI.iECountWithoutPack) & ", " & CStr(NCSI.iECountPack) & _
                       ", @Comment) "
        End If

        iCmd.CommandText = strCommdText
        iCmd.Parameters.AddWithValue("@UserName", If(NCSI.strUserName, ""))
        iCmd.Parameters.AddWithValue("@StuffName", If(NCSI.strStuffName, ""))
        iCmd.Parameters.AddWithValue("@CheckDate", If(NCSI.strCheckDate, ""))
        iCmd.Parameters.AddWithValue("@Comment", If(NCSI.strComment, ""))
        Try
            iCmd.ExecuteNonQuery()
            Dim ds As New DataSet
            ' The new ID is taken as the highest ID in the table right after the insert, read on
            ' the same connection.
            Dim strSQL As String = "SELECT  " & _
            " MAX(ID) AS m  " & _
            " FROM   tblSTORE_CheckStore"

            Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
            Try
                da.Fill(ds)
                NCSI.lID = ds.Tables(0).Rows(0)(0)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Catch ex As Exception
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Links two store IO factures both ways through RelatedManualFacture. E.g. form 12 has
    ''' FactureNo 500 and RelationNo is 300, held by form 7: details of form 12 get 300 and details
    ''' of form 7 get 500. There is no Try, so a missing form or a database error reaches the
    ''' caller.
    ''' </summary>
    Public Sub Update_tblStoreIOFactures(ByRef RelationNo As Integer, ByRef formId As Integer)
        Dim cmdFactureH1 As New SqlCommand
        Dim cmdFactureH2 As New SqlCommand
        Dim ds As New DataSet
        cmdFactureH2.Connection = m_NorvivexCoConnection
        cmdFactureH1.Connection = m_NorvivexCoConnection
        Dim strSql1 As String = "Select FormId from tblSTORE_StoreIOFacture where FactureNo=" & RelationNo
        Dim da1 As New SqlDataAdapter(strSql1, m_NorvivexCoConnection)
        ' The first Fill creates the default table, Tables(0), holding the FormId of the facture
        ' whose FactureNo is RelationNo.
        da1.Fill(ds)

        Dim strSql2 As String = "select FactureNo from tblSTORE_StoreIOFacture where FormId=" & formId
        Dim da2 As New SqlDataAdapter(strSql2, m_NorvivexCoConnection)
        ' The second result goes to a table named "2", which is Tables(1) and holds the FactureNo
        ' of formId.
        da2.Fill(ds, "2")

        cmdFactureH2.CommandText = "update tblSTORE_StoreIOFactureDetails set RelatedManualFacture=" & RelationNo & "where ParentFormID=" & formId
        cmdFactureH1.CommandText = "update tblSTORE_StoreIOFactureDetails set RelatedManualFacture=" & ds.Tables(1).Rows(0)(0) & "where ParentFormID=" & ds.Tables(0).Rows(0)(0)
        ' Opened without a State check, so the shared connection must be closed on entry; it is
        ' closed again after both updates.
        m_NorvivexCoConnection.Open()
        cmdFactureH2.ExecuteNonQuery()
        cmdFactureH1.ExecuteNonQuery()
        m_NorvivexCoConnection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the Comment of one stock check, passed as a parameter; Nothing becomes an empty
    ''' string. The connection must already be open.
    ''' </summary>
    Public Function Update_tblCheckStore(ByVal lID As Long, ByVal strComment As String) As Boolean

        Try
            Dim iCmd As New SqlCommand
            iCmd.Connection = Me.m_NorvivexCoConnection
            iCmd.CommandText = "UPDATE tblSTORE_CheckStore " & _
                "  SET " & _
                " Comment = @Comment " & _
                " WHERE ID = " & lID
            iCmd.Parameters.AddWithValue("@Comment", If(strComment, ""))
            Try
                iCmd.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                Return False
            End Try
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Soft delete: the row stays, but IsDeleted = 1 hides it from Get_tblCheckStore and
    ''' Get_LastCheckStore.
    ''' </summary>
    Public Function Delete_tblCheckStore(ByVal lID As Long) As Boolean

        Try
            Dim iCmd As New SqlCommand
            iCmd.Connection = Me.m_NorvivexCoConnection
            iCmd.CommandText = "UPDATE tblSTORE_CheckStore " & _
                "  SET " & _
                " IsDeleted = 1 " & _
                " WHERE ID = " & lID
            Try
                iCmd.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                Return False
            End Try
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "tblSTORE_SNHistory"

    ''' <summary>
    ''' Drops the serial-number history table; failures are ignored, and the connection must already
    ''' be open.
    ''' </summary>
    Public Sub Drop_tblSTORE_SNHistory()
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection

        Dim strCommdText As String = " drop table [dbo].[tblSTORE_SNHistory] "
        iCmd.CommandText = strCommdText
        Try
            iCmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Creates the serial history table with its clustered key, adding the key only after CREATE
    ''' succeeds, and closes the connection at the end.
    ''' </summary>
    Public Sub Create_tblSTORE_SNHistory()
        Dim iCmd As New SqlCommand
        iCmd.Connection = Me.m_NorvivexCoConnection
        ' Open is called without a State check, so the shared connection must be closed on entry.
        m_NorvivexCoConnection.Open()
        ' SN holds at most 15 characters, so an insert with a longer serial fails and
        ' Set_tblSNHistory returns False; Comment and StuffRetCount are the nullable columns.
        Dim strCommdText As String = _
        " CREATE TABLE [dbo].[tblSTORE_SNHistory] ( " & _
        "   [ID]         [bigint] IDENTITY (1, 1)              NOT NULL , " & _
        "   [Date]       [nvarchar] (50) COLLATE Arabic_CI_AS  NOT NULL , " & _
        "   [FormNO]     [bigint]                              NOT NULL , " & _
        "   [StuffID]    [bigint]                              NOT NULL , " & _
        "   [StuffName]  [nvarchar] (50) COLLATE Arabic_CI_AS  NOT NULL , " & _
        "   [SN]         [nvarchar] (15) COLLATE Arabic_CI_AS  NOT NULL , " & _
        "   [IO]         [smallint]                            NOT NULL , " & _
        "   [IOType]     [smallint]                            NOT NULL , " & _
        "   [IOTypeID]   [smallint]                            NOT NULL , " & _
        "   [Comment]    [nvarchar] (50) COLLATE Arabic_CI_AS      NULL ," & _
        "   [StuffRetCount] [int]                                   null) ON [PRIMARY]"

        iCmd.CommandText = strCommdText
        Try
            iCmd.ExecuteNonQuery()
            iCmd.CommandText = _
            " ALTER TABLE [dbo].[tblSTORE_SNHistory] ADD " & _
            " CONSTRAINT [PK_tblSTORE_SNHistory]" & _
            " PRIMARY KEY  CLUSTERED" & _
            " ( " & vbTab & _
            "[ID]" & _
            " )  ON [PRIMARY] "
            Try
                iCmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
        m_NorvivexCoConnection.Close()
    End Sub
    ''' <summary>
    ''' Appends one serial movement. The numeric fields go into the text, and the date, stuff name
    ''' and serial go as parameters; Comment is not set, so it stays NULL. Returns True on success
    ''' and leaves the connection open; on failure it closes the connection and returns False.
    ''' </summary>
    Public Function Set_tblSNHistory(ByVal SNHI As TNeededSNHistoryItems) As Boolean

        Try
            Dim iCmd As New SqlCommand
            iCmd.Connection = Me.m_NorvivexCoConnection
            If m_NorvivexCoConnection.State = ConnectionState.Closed Then m_NorvivexCoConnection.Open()

            iCmd.CommandText = _
            " INSERT INTO tblSTORE_SNHistory " & _
            " (Date, FormNO, StuffID, StuffName, SN, IO, IOType, IOTypeID, StuffRetCount ) " & _
            "VALUES  " & _
            "(@Date, " & SNHI.lFormNO & ", " & SNHI.lStuffID & ", @StuffName, @SN, " & _
            SNHI.iIO & ", " & CStr(SNHI.iIOType) & ", " & SNHI.iIOTypeID & "," & SNHI.iStuffRetCount & ") "
            iCmd.Parameters.AddWithValue("@Date", If(SNHI.strDate, ""))
            iCmd.Parameters.AddWithValue("@StuffName", If(SNHI.strStuffName, ""))
            iCmd.Parameters.AddWithValue("@SN", If(SNHI.strSN, ""))
            Try
                iCmd.ExecuteNonQuery()
                Return True
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
        m_NorvivexCoConnection.Close()
        Return False
    End Function
    ''' <summary>
    ''' Every history row for the exact serial, passed through a parameter; True means the query
    ''' ran, even with no rows.
    ''' </summary>
    Public Function Get_tblSNHistory(ByRef ds As DataSet, ByVal strSN As String) As Boolean
        Dim strSQL As String = "SELECT * FROM tblSTORE_SNHistory WHERE  SN=@SN"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        da.SelectCommand.Parameters.AddWithValue("@SN", If(strSN, ""))
        Try
            da.Fill(ds)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Pack serial numbers of non-deleted pack forms containing the stuff; GROUP BY lists each
    ''' serial once.
    ''' </summary>
    Public Function Get_tblPackSNs(ByRef ds As DataSet, ByVal lStuffID As Long) As Boolean
        Dim strSQL As String = "SELECT  " & _
            " P.PackSerialNO" & _
            " FROM     tblSTORE_PackForm P" & _
            " INNER JOIN         " & _
            " tblSTORE_PackFormDetails PD" & _
            " ON P.FormID = PD.ParentFormID" & _
            " WHERE    (P.IsDeleted = 0) AND (PD.StuffID = " & lStuffID & ") GROUP BY P.PackSerialNO "

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Detail lines of the pack with this serial for the stuff; True means the query ran.
    ''' </summary>
    Public Function Get_tblInPackSNs(ByRef ds As DataSet, ByVal lStuffID As Long, ByVal lPackSerialNo As Long) As Boolean
        Dim strSQL As String = "SELECT  " & _
            "*" & _
            " FROM    tblSTORE_PackFormDetails pd" & _
            " INNER JOIN" & _
            "         tblSTORE_PackForm p" & _
            " ON p.FormID = pd.ParentFormID" & _
            " WHERE   (p.PackSerialNO = " & lPackSerialNo & ") and (StuffID = " & lStuffID & ")"

        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function Get_tblWithoutPackSNs(ByRef ds As DataSet, ByVal lStuffID As Long) As Boolean

    End Function
    ''' <summary>
    ''' Collects serial numbers for one stuff from two queries into the same DataSet. Both Fills run
    ''' outside the Try, so a query error reaches the caller; when both succeed the result is True.
    ''' </summary>
    Public Function Get_tblstore_ListeKhata(ByRef ds As DataSet, ByVal lStuffID As Long) As Boolean
        Dim HazFactorSn As New DataSet
        Dim HastFactureSn As New DataSet
        Dim temp As New ArrayList
        ' Serials on sell facture detail lines for the stuff whose header title lacks the text and
        ' whose IsPre is 0, leaving out serials found on any header whose title has it.
        Dim strSQL1 As String = "select stuffserialNo from tblSTORE_SellFacturesDetails BD inner join tblSTORE_SellFacture B on BD.ParentFactureID=B.FormID where (StuffID=" & lStuffID & " and Title not like '%خر%' and IsPre=0) and  StuffSerialNO not in(select StuffSerialNO from  tblSTORE_SellFacture where Title  like '%خر%') "
        Dim da1 As New SqlDataAdapter(strSQL1, m_NorvivexCoConnection)
        da1.Fill(ds)
        ' Serials on store IO facture lines for the stuff that appear on no sell facture line for
        ' the same stuff.
        Dim strSQL2 As String = " select StuffSerialNO  from tblSTORE_StoreIOFactureDetails where (StuffID=" & lStuffID & ") and StuffSerialNO not in(select StuffSerialNO from tblSTORE_SellFacturesDetails where StuffID=" & lStuffID & ")"
        Dim da2 As New SqlDataAdapter(strSQL2, m_NorvivexCoConnection)
        ' With no table name, both Fills write to the default table, so this query's rows are
        ' appended after the first query's.
        da2.Fill(ds)
        Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region " GetNearly Data "

    ''' <summary>
    ''' The FType of one IO type row, or "" when the ID is missing or FType is NULL, since either
    ''' case throws into the Catch after the "" default is set.
    ''' </summary>
    Public Function Get_tblSTORE_DynamicStoreIO(ByVal iID As Integer) As String
        Dim ds As New DataSet
        Get_tblSTORE_DynamicStoreIO = ""
        Dim strSQL As String = "SELECT * FROM tblSTORE_DynamicStoreIO WHERE ID=" & CStr(iID)
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            Get_tblSTORE_DynamicStoreIO = ds.Tables(0).Rows(0)("FType")
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' User names of active personnel; False only if the query fails.
    ''' </summary>
    Public Function GetActivePersonel(ByRef ds As DataSet) As Boolean
        Try
            Dim strSQL As String = _
            " SELECT   chUserName " & _
            " FROM     tblIMS_Personnel " & _
            " WHERE    (bActive = 1) "
            Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
            da.Fill(ds)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uses its own connection built from frmProductMng.Con, not the shared one, and reads
    ''' [NorvivexCo].[dbo].[User]. strUserName is an integer Id. Returns True only when a row has
    ''' this Id and the exact password. Any error gives False.
    ''' </summary>
    Public Function CheckUser(ByVal strUserName As Integer, ByVal strPassword As String) As Boolean
        Dim DSUserPas As New DataSet

        ' The Id goes into the text as a number, and the password is bound as a parameter.
        Dim strSQL As String = " SELECT Id,Password" & _
               " FROM [NorvivexCo].[dbo].[User] " & _
               " WHERE   Id = " & strUserName.ToString & " and  Password = @Password"
        Dim DAUserTest As New SqlDataAdapter(strSQL, frmProductMng.Con)
        DAUserTest.SelectCommand.Parameters.AddWithValue("@Password", If(strPassword, ""))
        Try
            DAUserTest.Fill(DSUserPas)
            ' A matching row means the sign-in succeeded; only then is g_User replaced, so a
            ' failed attempt keeps the previous user.
            If DSUserPas.Tables(0).Rows.Count > 0 Then
                ' The signed-in user of the forms: an Administrator (level 2) is their admin.
                Dim dtUser As New DataTable
                Dim daUser As New SqlDataAdapter("SELECT NickName, iLevel FROM [User] WHERE Id = @Id", frmProductMng.Con)
                daUser.SelectCommand.Parameters.AddWithValue("@Id", strUserName)
                daUser.Fill(dtUser)
                ' "" & turns a NULL NickName or iLevel into an empty string, and Val turns the
                ' level into a number: iLevel 2 gives bAdmin True, while 1 or NULL (Val("") = 0)
                ' gives False.
                g_User = New TUser With {.iUserID = strUserName, .strPassword = strPassword, .strUserName = "" & dtUser.Rows(0)("NickName"),
                                         .strName = "" & dtUser.Rows(0)("NickName"), .bAdmin = Val("" & dtUser.Rows(0)("iLevel")) = 2}
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The person's chPFName, two spaces, then chName, or "" when the ID is unknown or the query
    ''' fails.
    ''' </summary>
    Public Function GetNameOfUser(ByVal iID As Integer) As String
        Dim temp As String = ""

        Dim ds As New DataSet
        Dim strSQL As String = _
        " SELECT    chPFName, chName " & _
        " FROM      tblIMS_CompanyPerson " & _
        " WHERE     (iId = " & iID.ToString & ")"
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            If ds.Tables(0).Rows.Count <> 0 Then
                temp = ds.Tables(0).Rows(0)("chPFName") + "  " + ds.Tables(0).Rows(0)("chName")
            End If
        Catch ex As Exception
        End Try
        Return temp
    End Function
    ''' <summary>
    ''' Only chName, or "" when there is no such row or the query fails.
    ''' </summary>
    Public Function GetNameOfCompany(ByVal iID As Integer) As String
        Dim temp As String = ""

        Dim ds As New DataSet
        Dim strSQL As String = _
        " SELECT    chName " & _
        " FROM      tblIMS_CompanyPerson " & _
        " WHERE     (iId = " & iID.ToString & ")"
        Dim da As New SqlDataAdapter(strSQL, m_NorvivexCoConnection)
        Try
            da.Fill(ds)
            If ds.Tables(0).Rows.Count <> 0 Then
                temp = ds.Tables(0).Rows(0)("chName")
            End If
        Catch ex As Exception
        End Try
        Return temp
    End Function

#End Region

    ''' <summary>
    ''' Shadows the Visual Basic IsNumeric inside this class. valid becomes False once a character
    ''' outside 0-9 appears, unless the string starts with "-", in which case every character is let
    ''' through, so "-abc" gives True. "" gives True, and Nothing throws on Length. Callers follow
    ''' it with Integer.TryParse, which rejects both "-abc" and "".
    ''' </summary>
    Private Function IsNumeric(ByVal str As String) As Boolean
        Dim CheckFlag As Boolean = False
        Dim valid As Boolean = True

        Dim strCount As Integer = str.Length
        For i As Integer = 0 To strCount - 1
            Dim asciiChar As Integer = Asc(str.Chars(i))
            ' The test looks at str(0) on every pass, not at the current character, so a leading
            ' "-" exempts the whole string. CheckFlag is never set, so valid And CheckFlag is
            ' always False.
            If str(0) = "-" Then
            ElseIf asciiChar >= 48 And asciiChar <= 57 Then
            Else
                valid = valid And CheckFlag
            End If
        Next
        Return valid
    End Function

End Class
