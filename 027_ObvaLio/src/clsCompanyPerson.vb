Imports System.Data.SqlClient
Imports ObvaLio.clsObvaLio

Public Class clsCompanyPerson
    ''' <summary>
    ''' Every method reuses these instance fields for its connection, command, SQL text and
    ''' transaction, so two overlapping calls on one instance would overwrite each other's state.
    ''' </summary>
    Dim cn As SqlConnection
    Dim cmd As SqlCommand
    Dim sSQL As String = ""
    ''' <summary>
    ''' Set by BeginTransaction in Save, Update, Delete and Delete_Physical. Each Catch rolls it
    ''' back only while tr.Connection is still set, and SqlTransaction clears that property once
    ''' Commit or Rollback has run.
    ''' </summary>
    Dim tr As SqlTransaction
    Dim sResult As String
    ''' <summary>
    ''' Shared by all instances. Every method passes it to SimpleConnectToDB and then runs commands
    ''' straight away on the connection that call returns.
    ''' </summary>
    Public Shared m_Connection As SqlConnection
    ''' <summary>
    ''' Filled by FillCompanyPerson and replaced by a new table on each successful call, so every
    ''' instance sees the latest load.
    ''' </summary>
    Public Shared m_tb As DataTable
    Public Shared connect As New NorvivexSecurityManager.clsSQLConnection

    ''' <summary>
    ''' Parameter names in the exact order AddTextParameters binds them. The i-th value passed is
    ''' bound as "@" plus the i-th name here, so callers must keep this order and pass no more than
    ''' nineteen values.
    ''' </summary>
    Private Shared ReadOnly sTextFields() As String = {"chName", "chPFName", "chFax", "chMobile", "chE_Mail", "chWeb_Page", "chPostalCode", "chAddress", "chNote", "chTel1", "chTel2", "chTel3", "chTel4", "chTel5", "chTel6", "chTel7", "chTel8", "chTel9", "chTel10"}

    ''' <summary>
    ''' Converts text for a non-character column. Nothing or "NULL" in any letter case, with
    ''' surrounding spaces allowed, becomes DBNull. Otherwise the text is parsed as a Decimal.
    ''' </summary>
    Private Shared Function ToNumericValue(ByVal value As String) As Object
        If value Is Nothing OrElse String.Equals(value.Trim(), "NULL", StringComparison.OrdinalIgnoreCase) Then
            Return DBNull.Value
        End If
        Dim dValue As Decimal
        ' Uses the invariant culture with NumberStyles.Number, so " 1,234.5 " becomes 1234.5 and
        ' "-3" becomes -3 whatever the machine's regional settings are.
        If Decimal.TryParse(value.Trim(), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, dValue) Then
            Return dValue
        End If
        ' Text that does not parse is passed through unchanged as a string parameter, so SQL
        ' Server decides whether it can convert it.
        Return value
    End Function

    Private Shared Sub AddTextParameters(ByVal command As SqlCommand, ByVal ParamArray values() As String)
        For i As Integer = 0 To values.Length - 1
            ' A Nothing value is sent as an empty string rather than NULL.
            command.Parameters.AddWithValue("@" & sTextFields(i), If(values(i), ""))
        Next
    End Sub

#Region "Create"
    ''' <summary>
    ''' Loads the id and name of every row with bc = 1 and bDelete = 0 into the shared m_tb. Returns
    ''' True on success; on failure it passes the message to AddLog and returns False, leaving m_tb
    ''' as it was before the call.
    ''' </summary>
    Public Function FillCompanyPerson() As Boolean
        Try
            m_Connection = connect.SimpleConnectToDB(m_Connection)
            Dim da = New SqlDataAdapter()
            Dim cmd As New SqlCommand("Select iId,ChName from tblims_companyperson where bc = 1 and bDelete = 0  ", m_Connection)
            da.SelectCommand = cmd
            m_tb = New DataTable
            da.Fill(m_tb)
            Return True
        Catch ex As Exception
            AddLog(ex.Message, "Refresh Company person")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts a person row after a duplicate check. It returns "Z2|" for a duplicate, "Z|" plus
    ''' the new id and display name on success, or "Error|" plus the exception message. Numeric
    ''' arguments are written into the SQL text, and text arguments are bound as parameters.
    ''' </summary>
    Public Function Save(ByVal iUId As Integer, ByVal chName As String, ByVal chPFName As String, ByVal iCJobGroupCd As Integer, ByVal iCType As Integer, ByVal iCityCd As Integer, ByVal chFax As String, ByVal chMobile As String, ByVal chE_Mail As String, ByVal chWeb_Page As String, ByVal chPostalCode As String, ByVal chAddress As String, ByVal chNote As String, ByVal iDate As Integer, ByVal chTel1 As String, ByVal chTel2 As String, ByVal chTel3 As String, ByVal chTel4 As String, ByVal chTel5 As String, ByVal chTel6 As String, ByVal chTel7 As String, ByVal chTel8 As String, ByVal chTel9 As String, ByVal chTel10 As String, Optional ByVal bC As Integer = 1, Optional ByVal iCId As Integer = 0, Optional ByVal iPJobTitleCd As Integer = -1)
        Try
            cn = connect.SimpleConnectToDB(m_Connection)
            ' The duplicate check matches the same chName and chPFName among non-deleted rows that
            ' have the same iCId. The same names under a different iCId are allowed.
            sSQL = "select * from tblIMS_CompanyPerson where chName=@chName and chPFName=@chPFName and bDelete =0 and iCId=" & iCId
            cmd = New SqlCommand(sSQL, cn)
            AddTextParameters(cmd, chName, chPFName)
            ' The reader is opened with CloseConnection, so closing it also closes cn.
            Dim ds5 As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If ds5.HasRows() = True Then
                ' The return happens before ds5.Close().
                Save = "Z2|"
                Exit Function
            End If
            ds5.Close()

            'Start Get New iId
            Dim iId As Integer
            ' cn was closed together with ds5, so a connection is fetched again before the
            ' transaction starts.
            cn = connect.SimpleConnectToDB(m_Connection)
            tr = cn.BeginTransaction
            ' UPDLOCK and HOLDLOCK keep the range locked until Commit, so two concurrent Save
            ' calls cannot both read the same maximum and compute the same new id.
            sSQL = "select max(iId)  as M from  tblIMS_CompanyPerson with (updlock, holdlock)"
            cmd = New SqlCommand(sSQL, cn, tr)
            Dim ds As SqlDataReader = cmd.ExecuteReader()
            If ds.HasRows = True Then
                Do While ds.Read()
                    ' MAX over an empty table returns a single NULL row, which starts numbering at
                    ' 1.
                    If ds("M").GetType Is GetType(DBNull) Then
                        iId = 1
                    Else
                        ' For example, a current maximum of 41 gives the new row iId 42.
                        iId = ds("M") + 1
                    End If
                Loop
            Else
                iId = 1
            End If
            ds.Close()
            'End Get New iId

            sSQL = "select * from tblIMS_CompanyPerson where bDelete =0 "
            ' Runs inside the same transaction. The filled table gives the adapter its column
            ' schema for NewRow below.
            cmd = New SqlCommand(sSQL, cn, tr)
            Dim da As New SqlDataAdapter()
            da.SelectCommand = cmd
            Dim ds1 As New DataSet
            da.Fill(ds1, "tblIMS_CompanyPerson")

            'Start Save tblIMS_CompanyPerson
            sSQL = "insert into tblIMS_CompanyPerson(iUserId ,iId,chName,chPFName,iCJobGroupCd,iCType,iCityCd,chFax,chMobile,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote, iDate,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,bC,iCId ,iPJobTitleCd,bDelete) values(" & iUId & "," & iId & ",@chName,@chPFName," & iCJobGroupCd & "," & iCType & "," & iCityCd & ",@chFax,@chMobile,@chE_Mail,@chWeb_Page,@chPostalCode,@chAddress,@chNote," & iDate & ",@chTel1,@chTel2,@chTel3,@chTel4,@chTel5,@chTel6,@chTel7,@chTel8,@chTel9,@chTel10," & bC & "," & iCId & "," & iPJobTitleCd & ",0)"
            cmd = New SqlCommand(sSQL, cn, tr)
            ' Binds the nineteen text values in sTextFields order, which is the same order as
            ' their @placeholders in the INSERT.
            AddTextParameters(cmd, chName, chPFName, chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, chTel8, chTel9, chTel10)
            da.InsertCommand = cmd
            ' The SQL's values come from the bound parameters. The new row gives the adapter
            ' exactly one Added row, so Update below runs InsertCommand once.
            Dim dr As DataRow = ds1.Tables(0).NewRow

            dr("iUserId") = iUId
            dr("iId") = iId
            dr("chName") = chName
            dr("chPFName") = chPFName
            dr("iCJobGroupCd") = iCJobGroupCd
            dr("iCType") = iCType
            dr("iCityCd") = iCityCd
            dr("chFax") = chFax
            dr("chMobile") = chMobile
            dr("chE_Mail") = chE_Mail
            dr("chWeb_Page") = chWeb_Page
            dr("chPostalCode") = chPostalCode
            dr("chAddress") = chAddress
            dr("chNote") = chNote
            dr("iDate") = iDate
            dr("chTel1") = chTel1
            dr("chTel2") = chTel2
            dr("chTel3") = chTel3
            dr("chTel4") = chTel4
            dr("chTel5") = chTel5
            dr("chTel6") = chTel6
            dr("chTel7") = chTel7
            dr("chTel8") = chTel8
            dr("chTel9") = chTel9
            dr("chTel10") = chTel10
            dr("bC") = bC
            dr("iCId") = iCId
            dr("iPJobTitleCd") = iPJobTitleCd
            dr("bDelete") = 0

            ds1.Tables(0).Rows.Add(dr)
            ' The insert runs on cn inside tr. Nothing is permanent until the Commit that follows.
            da.Update(ds1, "tblIMS_CompanyPerson")
            'End Save tblIMS_CompanyPerson

            tr.Commit()
            Try
                ' The display name is the first-name field, then the name field. For example, iId
                ' 42, chPFName "F" and chName "L" give "Z|42|F L".
                Save = "Z|" & iId & "|" & chPFName & " " & chName
                Exit Function
            Catch ex As Exception
                Save = "Error|"
                Exit Function
            End Try
        Catch ex As Exception
            ' Rolls back only if the transaction is still active. A failure before
            ' BeginTransaction leaves tr as it was.
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Save = "Error|" & ex.Message
        Finally
            ' Closes cn on every exit path that leaves it open, including the early duplicate
            ' return.
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

#End Region

#Region "Update"
    ''' <summary>
    ''' Overwrites every editable column of row iId and keeps the same return format as Save. It
    ''' returns "Z2|" when another non-deleted row under the same iCId already has this chName and
    ''' chPFName.
    ''' </summary>
    Public Function Update(ByVal iId As Integer, ByVal iUId As Integer, ByVal chName As String, ByVal chPFName As String, ByVal iCJobGroupCd As Integer, ByVal iCType As Integer, ByVal iCityCd As Integer, ByVal chFax As String, ByVal chMobile As String, ByVal chE_Mail As String, ByVal chWeb_Page As String, ByVal chPostalCode As String, ByVal chAddress As String, ByVal chNote As String, ByVal iDate As Integer, ByVal chTel1 As String, ByVal chTel2 As String, ByVal chTel3 As String, ByVal chTel4 As String, ByVal chTel5 As String, ByVal chTel6 As String, ByVal chTel7 As String, ByVal chTel8 As String, ByVal chTel9 As String, ByVal chTel10 As String, ByVal bC As Integer, ByVal iCId As Integer, ByVal iPJobTitleCd As Integer)
        Try
            cn = connect.SimpleConnectToDB(m_Connection)
            ' The extra condition iId<>iId excludes the row being edited, so saving a person with
            ' its names unchanged is not reported as a duplicate.
            sSQL = "select * from tblIMS_CompanyPerson where chName=@chName and chPFName=@chPFName and bDelete =0 and iCId=" & iCId & " and iId<>" & iId
            cmd = New SqlCommand(sSQL, cn)
            AddTextParameters(cmd, chName, chPFName)
            Dim ds As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If ds.HasRows() = True Then
                Update = "Z2|"
                Exit Function
            End If
            ds.Close()
            ' The check's reader closed cn through CloseConnection, so a connection is fetched
            ' again for the transaction.
            cn = connect.SimpleConnectToDB(m_Connection)
            tr = cn.BeginTransaction
            ' Loads the target row so the adapter has one row to mark as modified. If iId does not
            ' exist, Rows(0) below throws, the transaction is rolled back and "Error|" plus the
            ' message is returned.
            sSQL = "select * from tblIMS_CompanyPerson where  iId=" & iId
            cmd = New SqlCommand(sSQL, cn, tr)
            Dim da As New SqlDataAdapter()
            da.SelectCommand = cmd
            Dim ds1 As New DataSet
            da.Fill(ds1, "tblIMS_CompanyPerson")
            ' The WHERE clause limits the update to row iId. iId and bDelete are not changed.
            sSQL = "update tblIMS_CompanyPerson set iUserId=" & iUId & ",chName=@chName,chPFName=@chPFName,iCJobGroupCd=" & iCJobGroupCd & ",iCType=" & iCType & ",iCityCd=" & iCityCd & ",chFax=@chFax,chMobile=@chMobile,chE_Mail=@chE_Mail,chWeb_Page=@chWeb_Page,chPostalCode=@chPostalCode,chAddress=@chAddress,chNote=@chNote, iDate=" & iDate & ",chTel1=@chTel1,chTel2=@chTel2,chTel3=@chTel3,chTel4=@chTel4,chTel5=@chTel5,chTel6=@chTel6,chTel7=@chTel7,chTel8=@chTel8,chTel9=@chTel9,chTel10=@chTel10,bC=" & bC & ",iCId=" & iCId & ",iPJobTitleCd=" & iPJobTitleCd & " where iId=" & iId
            cmd = New SqlCommand(sSQL, cn, tr)
            AddTextParameters(cmd, chName, chPFName, chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, chTel8, chTel9, chTel10)
            da.UpdateCommand = cmd
            ' Changing this row's values marks it as Modified, so da.Update runs UpdateCommand
            ' exactly once.
            Dim dr As DataRow = ds1.Tables(0).Rows(0)
            dr("iUserId") = iUId
            dr("chName") = chName
            dr("chPFName") = chPFName
            dr("iCJobGroupCd") = iCJobGroupCd
            dr("iCType") = iCType
            dr("iCityCd") = iCityCd
            dr("chFax") = chFax
            dr("chMobile") = chMobile
            dr("chE_Mail") = chE_Mail
            dr("chWeb_Page") = chWeb_Page
            dr("chPostalCode") = chPostalCode
            dr("chAddress") = chAddress
            dr("chNote") = chNote
            dr("iDate") = iDate
            dr("chTel1") = chTel1
            dr("chTel2") = chTel2
            dr("chTel3") = chTel3
            dr("chTel4") = chTel4
            dr("chTel5") = chTel5
            dr("chTel6") = chTel6
            dr("chTel7") = chTel7
            dr("chTel8") = chTel8
            dr("chTel9") = chTel9
            dr("chTel10") = chTel10
            dr("bC") = bC
            dr("iCId") = iCId
            dr("iPJobTitleCd") = iPJobTitleCd
            da.Update(ds1, "tblIMS_CompanyPerson")
            tr.Commit()
            ' Same format as Save, for example "Z|42|F L".
            Update = "Z|" & iId & "|" & chPFName & " " & chName
            Exit Function
        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Update = "Error|" & ex.Message
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Sets one column of row iId. chFieldName picks the column, and bFieldTypeChar chooses whether
    ''' chFieldValue is sent as text or through ToNumericValue. Returns "Z" on success, "Z2" on a
    ''' name clash, or "Error" on any exception.
    ''' </summary>
    Public Function Update_OneField(ByVal iId As Integer, ByVal chFieldName As String, ByVal chFieldValue As String, ByVal bFieldTypeChar As Boolean, Optional ByVal tb As Boolean = False)
        Try
            ' Both branches make the same call, so tb does not change which connection is used.
            If tb = False Then
                cn = connect.SimpleConnectToDB(m_Connection)
            Else
                cn = connect.SimpleConnectToDB(m_Connection)
            End If
            ' Only a change to chName is checked for duplicates. This check covers all non-deleted
            ' rows, with no iCId or chPFName condition, unlike Save and Update.
            If chFieldName = "chName" Then
                sSQL = "select * from tblIMS_CompanyPerson where bDelete =0 and chName=@chName and iId<>" & iId
                cmd = New SqlCommand(sSQL, cn)
                ' A single value binds to @chName, the first name in sTextFields.
                AddTextParameters(cmd, chFieldValue)
                Dim ds As SqlDataReader = cmd.ExecuteReader()
                If ds.HasRows() = True Then
                    Update_OneField = "Z2"
                    Exit Function
                End If

                ds.Close()
            End If
            ' QuoteIdentifier wraps the name in brackets and doubles any closing bracket, so
            ' "chFax" becomes "[chFax]".
            Dim sColumn As String = New SqlCommandBuilder().QuoteIdentifier(chFieldName)
            sSQL = "update tblIMS_CompanyPerson set " & sColumn & "=@value where iId=" & iId
            cmd = New SqlCommand(sSQL, cn)
            If bFieldTypeChar = True Then
                ' Character columns receive the text as given, with Nothing sent as an empty
                ' string.
                cmd.Parameters.AddWithValue("@value", If(chFieldValue, ""))
            Else
                ' For example, "NULL" clears the column to DBNull and "12" is sent as the Decimal
                ' 12.
                cmd.Parameters.AddWithValue("@value", ToNumericValue(chFieldValue))
            End If
            cmd.ExecuteNonQuery()
            Update_OneField = "Z"
            Exit Function
        Catch ex As Exception
            Update_OneField = "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
#End Region
#Region "Load"
    ''' <summary>
    ''' Returns the matching rows as one string. Fields are separated by "|", the ten phone numbers
    ''' inside one field by ",", and each row ends with "~". Returns "Z1" when no row matches and
    ''' "Error" on any exception.
    ''' </summary>
    Public Function Load(ByVal sQ As String, Optional ByVal bC As Integer = 2)
        Dim ds As SqlDataReader
        Dim sList As String = ""
        Try
            ' bC = 2 means no bC filter is added, and the caller's sQ is used as given.
            If bC <> 2 Then
                If sQ = "" Then
                    ' With an empty sQ the filter also excludes deleted rows. For example, bC = 0
                    ' gives " where  bDelete =0 and bC=0".
                    sQ = " where  bDelete =0 and bC=" & bC
                Else
                    ' A non-empty sQ gets " and ..." appended, so it must already contain its own
                    ' WHERE clause. In this branch bDelete is filtered only if sQ does so.
                    sQ = sQ & " and bC=" & bC

                End If
            End If

            cn = connect.SimpleConnectToDB(m_Connection)
            ' bC = 1 uses the first query, and any other value, including 2, uses the second.
            If bC = 1 Then
                ' The inner joins drop rows whose city code or job-group code has no matching row.
                ' The descriptions are returned under the aliases CJobGroup and City.
                sSQL = "select iUserId,iId,chName,J.chDes as CJobGroup,iCType,tblIMS_City.chDes as City ,chFax,chMobile,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote,C.iDate as iDate from tblIMS_CompanyPerson as C inner join tblIMS_City  on C.iCityCd=tblIMS_City.iCd inner join tblIMS_CJobGroup as J on J.iCd=C.iCJobGroupCd " & sQ
                cmd = New SqlCommand(sSQL, cn)
                ds = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                If ds.HasRows Then
                    Do While ds.Read()
                        ' Every listed column is converted to String. A DBNull value cannot
                        ' convert, so such a row sends the whole call to the Catch and the result
                        ' becomes "Error".
                        sList = sList & LTrim(RTrim(ds("iUserId"))) & "|" & LTrim(RTrim(ds("iId"))) & "|" & LTrim(RTrim(ds("chName"))) & "|" & LTrim(RTrim(ds("CJobGroup"))) & "|" & LTrim(RTrim(ds("iCType"))) & "|" & LTrim(RTrim(ds("City"))) & "|" & LTrim(RTrim(ds("chFax"))) & "|" & LTrim(RTrim(ds("chMobile"))) & "|" & LTrim(RTrim(ds("chTel1"))) & "," & LTrim(RTrim(ds("chTel2"))) & "," & LTrim(RTrim(ds("chTel3"))) & "," & LTrim(RTrim(ds("chTel4"))) & "," & LTrim(RTrim(ds("chTel5"))) & "," & LTrim(RTrim(ds("chTel6"))) & "," & LTrim(RTrim(ds("chTel7"))) & "," & LTrim(RTrim(ds("chTel8"))) & "," & LTrim(RTrim(ds("chTel9"))) & "," & LTrim(RTrim(ds("chTel10"))) & "|" & LTrim(RTrim(ds("chE_Mail"))) & "|" & LTrim(RTrim(ds("chWeb_Page"))) & "|" & LTrim(RTrim(ds("chPostalCode"))) & "|" & LTrim(RTrim(ds("chAddress"))) & "|" & LTrim(RTrim(ds("chNote"))) & "|" & LTrim(RTrim(ds("iDate"))) & "~"
                    Loop
                Else
                    sList = "Z1"
                End If

            Else
                cn = connect.SimpleConnectToDB(m_Connection)
                ' Returns the job-title code instead of the job group and adds bC and iCId at the
                ' end of each record. Only the city is joined.
                sSQL = "select iUserId,iId,chName,chPFName,iPJobTitleCd,tblIMS_City.chDes as City ,chFax,chMobile,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote,C.iDate as iDate,bC,iCId from tblIMS_CompanyPerson as C inner join tblIMS_City  on C.iCityCd=tblIMS_City.iCd " & sQ
                cmd = New SqlCommand(sSQL, cn)
                ds = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                If ds.HasRows Then
                    Do While ds.Read()
                        sList = sList & LTrim(RTrim(ds("iUserId"))) & "|" & LTrim(RTrim(ds("iId"))) & "|" & LTrim(RTrim(ds("chName"))) & "|" & LTrim(RTrim(ds("chPFName"))) & "|" & LTrim(RTrim(ds("iPJobTitleCd"))) & "|" & LTrim(RTrim(ds("City"))) & "|" & LTrim(RTrim(ds("chFax"))) & "|" & LTrim(RTrim(ds("chMobile"))) & "|" & LTrim(RTrim(ds("chTel1"))) & "," & LTrim(RTrim(ds("chTel2"))) & "," & LTrim(RTrim(ds("chTel3"))) & "," & LTrim(RTrim(ds("chTel4"))) & "," & LTrim(RTrim(ds("chTel5"))) & "," & LTrim(RTrim(ds("chTel6"))) & "," & LTrim(RTrim(ds("chTel7"))) & "," & LTrim(RTrim(ds("chTel8"))) & "," & LTrim(RTrim(ds("chTel9"))) & "," & LTrim(RTrim(ds("chTel10"))) & "|" & LTrim(RTrim(ds("chE_Mail"))) & "|" & LTrim(RTrim(ds("chWeb_Page"))) & "|" & LTrim(RTrim(ds("chPostalCode"))) & "|" & LTrim(RTrim(ds("chAddress"))) & "|" & LTrim(RTrim(ds("chNote"))) & "|" & LTrim(RTrim(ds("iDate"))) & "|" & LTrim(RTrim(ds("bC"))) & "|" & LTrim(RTrim(ds("iCId"))) & "~"
                    Loop
                Else
                    sList = "Z1"
                End If
            End If
            Load = sList
            Exit Function
        Catch ex As Exception
            Load = "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns raw codes (iCJobGroupCd, iCityCd, iPJobTitleCd) with no joins. sQ is appended
    ''' directly after the table name, so the caller supplies the whole WHERE clause, and deleted
    ''' rows are included unless sQ excludes them.
    ''' </summary>
    Public Function LoadId(ByVal sQ As String)
        Dim ds As SqlDataReader
        Dim sList As String = ""
        Dim sP As String = ""
        Try
            cn = connect.SimpleConnectToDB(m_Connection)
            sSQL = "select iUserId,iId,chName,chPFName,iCJobGroupCd,iCType,iCityCd,chFax,chMobile,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote,iDate,bC,iCId,iPJobTitleCd from tblIMS_CompanyPerson  " & sQ
            cmd = New SqlCommand(sSQL, cn)
            ds = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If ds.HasRows Then
                Do While ds.Read()
                    ' Each record has 19 "|" fields in the order of the SELECT, with the ten
                    ' phones comma-joined as the tenth field, and ends with "~".
                    sList = sList & LTrim(RTrim(ds("iUserId"))) & "|" & LTrim(RTrim(ds("iId"))) _
                     & "|" & LTrim(RTrim(ds("chName"))) & "|" & LTrim(RTrim(ds("chPFName")))
                    sList = sList & "|" & LTrim(RTrim(ds("iCJobGroupCd"))) & "|" & LTrim(RTrim(ds("iCType")))
                    sList = sList & "|" & LTrim(RTrim(ds("iCityCd"))) & "|" & LTrim(RTrim(ds("chFax")))
                    sList = sList & "|" & LTrim(RTrim(ds("chMobile"))) & "|" & LTrim(RTrim(ds("chTel1"))) _
                     & "," & LTrim(RTrim(ds("chTel2"))) & "," & LTrim(RTrim(ds("chTel3"))) _
                     & "," & LTrim(RTrim(ds("chTel4"))) & "," & LTrim(RTrim(ds("chTel5"))) _
                     & "," & LTrim(RTrim(ds("chTel6"))) & "," & LTrim(RTrim(ds("chTel7"))) _
                     & "," & LTrim(RTrim(ds("chTel8"))) & "," & LTrim(RTrim(ds("chTel9"))) _
                     & "," & LTrim(RTrim(ds("chTel10"))) _
                     & "|" & LTrim(RTrim(ds("chE_Mail"))) & "|" & LTrim(RTrim(ds("chWeb_Page"))) _
                     & "|" & LTrim(RTrim(ds("chPostalCode"))) & "|" & LTrim(RTrim(ds("chAddress"))) _
                     & "|" & LTrim(RTrim(ds("chNote"))) & "|" & LTrim(RTrim(ds("iDate"))) _
                     & "|" & LTrim(RTrim(ds("bC"))) _
                     & "|" & LTrim(RTrim(ds("iCId"))) _
                     & "|" & LTrim(RTrim(ds("iPJobTitleCd"))) & "~"
                Loop
            Else
                ' "Z1" replaces the list when no row matches.
                sList = "Z1"
            End If


            LoadId = sList
            Exit Function
        Catch ex As Exception
            LoadId = "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
#End Region
#Region "Delete"
    ''' <summary>
    ''' Soft-deletes row iId and deactivates the personnel rows linked to it, in one transaction.
    ''' Returns "Z" on success, "Z2" when blocked, or the bare exception message with no prefix on
    ''' failure.
    ''' </summary>
    Public Function Delete(ByVal iId As Integer, ByVal iEndWDate As Integer)
        Try
            cn = connect.SimpleConnectToDB(m_Connection)
            ' Any row whose iCId points to iId blocks the delete. bDelete is not checked here, so
            ' even soft-deleted linked rows block it.
            sSQL = "select * from tblIMS_CompanyPerson where iCId=" & iId
            cmd = New SqlCommand(sSQL, cn)
            Dim ds1 As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If ds1.HasRows() = True Then
                Delete = "Z2"
                Exit Function
            End If

            ds1.Close()



            'Update
            cn = connect.SimpleConnectToDB(m_Connection)
            ' The reader closed cn through CloseConnection, so a connection is fetched again
            ' before the transaction starts.
            tr = cn.BeginTransaction
            sSQL = "select * from tblIMS_CompanyPerson where iId=" & iId
            cmd = New SqlCommand(sSQL, cn, tr)

            Dim da As New SqlDataAdapter()
            da.SelectCommand = cmd
            Dim ds As New DataSet
            ' Loads the target row. If iId does not exist, Rows(0) throws and the transaction is
            ' rolled back.
            da.Fill(ds, "tblIMS_CompanyPerson")

            sSQL = "update tblIMS_CompanyPerson set bDelete =1 where iId=" & iId
            cmd = New SqlCommand(sSQL, cn, tr)
            da.UpdateCommand = cmd
            ' Marking this one row as modified makes da.Update run the bDelete = 1 statement once.
            Dim dr As DataRow = ds.Tables(0).Rows(0)
            dr("bDelete") = 1
            da.Update(ds, "tblIMS_CompanyPerson")

            ''-----Update .bActive to Personnel
            sSQL = "select * from tblIMS_Personnel where iUserId=" & iId
            ' Looks for personnel rows whose iUserId equals this person's iId.
            cmd = New SqlCommand(sSQL, cn, tr)
            da = New SqlDataAdapter()
            da.SelectCommand = cmd
            ds = New DataSet
            da.Fill(ds, "tblIMS_Personnel")
            ' With no linked personnel, only the soft delete is committed.
            If ds.Tables(0).Rows.Count <> 0 Then

                ' This WHERE clause updates every matching personnel row, although only the first
                ' loaded row is marked as modified to trigger a single execution.
                sSQL = "Update tblIMS_Personnel set bActive=0 ,iEndWDate =" & iEndWDate & " where iUserId=" & iId
                cmd = New SqlCommand(sSQL, cn, tr)
                da.UpdateCommand = cmd
                dr = ds.Tables(0).Rows(0)
                dr("bActive") = 0
                ' iEndWDate is written as given by the caller, both into the SQL text and into the
                ' row.
                dr("iEndWDate") = iEndWDate
                da.Update(ds, "tblIMS_Personnel")
                tr.Commit()

            Else
                tr.Commit()
            End If

            Delete = "Z"
            Exit Function
        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Delete = ex.Message
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

    End Function
    ''' <summary>
    ''' Removes row iId permanently after the same iCId check as Delete. Returns "Z" even when no
    ''' row had that iId, "Z2" when linked rows exist, and "Error" on any exception.
    ''' </summary>
    Public Function Delete_Physical(ByVal iId As Integer, Optional ByVal iDate As Integer = 0)
        Dim iR As Integer
        Try
            cn = connect.SimpleConnectToDB(m_Connection)
            ' Any row with iCId = iId, deleted or not, blocks the physical delete.
            sSQL = "select * from tblIMS_CompanyPerson where iCId=" & iId
            cmd = New SqlCommand(sSQL, cn)
            Dim ds1 As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If ds1.HasRows() = True Then
                Delete_Physical = "Z2"
                Exit Function
            End If

            ds1.Close()
            cn = connect.SimpleConnectToDB(m_Connection)
            tr = cn.BeginTransaction
            ' The DELETE runs inside a transaction, and iR receives the number of rows removed.
            sSQL = "Delete from tblIMS_CompanyPerson where iId=" & iId
            cmd = New SqlCommand(sSQL, cn, tr)
            iR = cmd.ExecuteNonQuery()
            tr.Commit()
            Delete_Physical = "Z"
            Exit Function
        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Delete_Physical = "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
#End Region
#Region "Load_IdName"
    ''' <summary>
    ''' Builds an id/name list filtered by bC and bDelete = 0. When cmp is given, the list starts
    ''' with its text, so results can be appended to an earlier list. A call that finds no rows
    ''' returns "Z1" without the prefix.
    ''' </summary>
    Public Function Load_IdName(ByVal sQ As String, ByVal bC As Integer, Optional ByVal bReserve As Boolean = False, Optional ByRef cmp As String = Nothing)
        Dim ds As SqlDataReader
        Dim sList As String = ""
        If cmp IsNot Nothing Then
            sList = cmp
        End If
        Try
            ' A non-empty sQ must already start with a WHERE clause, because " and bC=" is
            ' appended to it. Either way the SQL below can then append " and bDelete=0".
            If sQ = "" Then
                sQ = " where bC=" & bC
            Else
                sQ = sQ & " and  bC=" & bC
            End If

            cn = connect.SimpleConnectToDB(m_Connection)
            sSQL = "select * from tblIMS_CompanyPerson " & sQ & " and  bDelete=0 "
            cmd = New SqlCommand(sSQL, cn)
            ds = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If ds.HasRows Then
                ' Only bC 0 and 1 produce records. Any other value returns just cmp, or an empty
                ' string, even when rows match.
                Select Case bC
                    Case 0
                        Do While ds.Read()
                            ' Each record has the form "iId|chName chPFName|iPJobTitleCd~".
                            sList = sList & LTrim(RTrim(ds("iId"))) & "|" & LTrim(RTrim(ds("chName"))) & " " & LTrim(RTrim(ds("chPFName"))) & "|" & LTrim(RTrim(ds("iPJobTitleCd"))) & "~"
                        Loop
                    Case 1
                        Do While ds.Read()
                            ' Each record has the form "iId|chName~".
                            sList = sList & LTrim(RTrim(ds("iId"))) & "|" & LTrim(RTrim(ds("chName"))) & "~"
                        Loop
                End Select
            Else
                sList = "Z1"
            End If

            Return sList
        Catch ex As Exception
            Load_IdName = "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function


    ''' <summary>
    ''' Runs the same filter as Load_IdName but returns a DataTable with columns chName and iId. It
    ''' returns Nothing when no rows match or when any exception occurs, so callers must check for
    ''' Nothing.
    ''' </summary>
    Public Function Load_IdNameTable(ByVal sQ As String, ByVal bC As Integer, Optional ByVal bReserve As Boolean = False, Optional ByRef cmp As String = Nothing) As DataTable
        Dim ds As SqlDataReader
        Dim sList As String = ""

        Dim table As New DataTable

        If cmp IsNot Nothing Then
            sList = cmp
        End If
        Try
            If sQ = "" Then
                sQ = " where bC=" & bC
            Else
                sQ = sQ & " and  bC=" & bC
            End If

            cn = connect.SimpleConnectToDB(m_Connection)
            sSQL = "select chName,iId from tblIMS_CompanyPerson " & sQ & " and  bDelete=0 "
            cmd = New SqlCommand(sSQL, cn)
            ds = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            If ds.HasRows Then
                ' DataTable.Load reads every row from the reader. The reader then closes, which
                ' closes cn through CloseConnection.
                table.Load(ds)
            Else
                table = Nothing
            End If

            Return table
        Catch ex As Exception
            Return Nothing
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Works like Load_IdName, but sQ is placed between the table name and " where bDelete=0". So
    ''' sQ can hold an alias or a join but not a WHERE clause, and bC only chooses the output
    ''' format.
    ''' </summary>
    Public Function Load_IdName2(ByVal sQ As String, ByVal bC As Integer)
        Dim ds As SqlDataReader
        Dim sList As String = ""
        Try
            cn = connect.SimpleConnectToDB(m_Connection)
            ' With an empty sQ this becomes "select * from tblIMS_CompanyPerson  where bDelete=0".
            sSQL = "select * from tblIMS_CompanyPerson " & sQ & " where bDelete=0"
            cmd = New SqlCommand(sSQL, cn)
            ds = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If ds.HasRows Then
                Select Case bC
                    Case 0
                        Do While ds.Read()
                            sList = sList & LTrim(RTrim(ds("iId"))) & "|" & LTrim(RTrim(ds("chName"))) & " " & LTrim(RTrim(ds("chPFName"))) & "|" & LTrim(RTrim(ds("iPJobTitleCd"))) & "~"
                        Loop
                    Case 1
                        Do While ds.Read()
                            ' Each bC = 1 record has the form "iId|chName|iCJobGroupCd~", the
                            ' job-group code rather than its description.
                            sList = sList & LTrim(RTrim(ds("iId"))) & "|" & LTrim(RTrim(ds("chName"))) & "|" & LTrim(RTrim(ds("iCJobGroupCd"))) & "~"
                        Loop
                End Select
            Else
                sList = "Z1"
            End If


            Load_IdName2 = sList
            Exit Function
        Catch ex As Exception
            Load_IdName2 = "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
#End Region


#Region "Search"
    ''' <summary>
    ''' Returns the name field, a space, then the first-name field for row iId = iUId, for example
    ''' "L F". The order is the reverse of the display name built by Save and Update.
    ''' </summary>
    Public Function Search_LFName(ByVal iUId As Integer) As String
        Dim ds1 As SqlDataReader
        Dim sList As String = ""
        Dim sP As String = ""
        Try
            cn = connect.SimpleConnectToDB(m_Connection)

            sSQL = "select C.chName as L,C.chPFName as F from tblIMS_CompanyPerson as C where iId=" & iUId
            cmd = New SqlCommand(sSQL, cn)

            ds1 = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If ds1.HasRows Then
                Do While ds1.Read()
                    ' Assignment rather than appending, so if several rows matched, only the last
                    ' one would be kept.
                    sList = ds1("L") & " " & ds1("F")
                Loop
            Else
                ' "Z1" means no row has that iId, and "Error" means the query or the conversion
                ' failed.
                sList = "Z1"
            End If


            Search_LFName = sList
            Exit Function
        Catch ex As Exception
            Search_LFName = "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
#End Region
End Class
