' Reads and writes rows of the [User] table through one SqlConnection field that every method
' reassigns from m_sql.SimpleConnectToDB before it runs SQL. User names are trimmed and
' upper-cased before they are stored or compared, so " bob " and "BOB" match the same row. Save
' calls Find first to reject a name already present, and the methods that change a name read the
' old name first so matching tblIMS_Personnel rows follow it. Most methods report failure as a
' returned string, such as an exception message or "no Connection", instead of throwing. The
' channel methods each return a DataSet of three tables filled in order: channels, servers, cards.
Imports NorvivexSecurityManager
Imports NorvivexSecurityManager.clsSecurityManager

Public Class clsUsers

    ''' <summary>
    ''' Shared by all methods and reassigned on each call. GetAccessLevel, GetUserName and
    ''' GetPassword close it in their Finally blocks, so the next call reconnects through
    ''' SimpleConnectToDB.
    ''' </summary>
    Dim m_cn As SqlClient.SqlConnection
    Dim m_sql As New NorvivexSecurityManager.clsSQLConnection
    Dim m_HashedKey As Byte() = Text.Encoding.GetEncoding(1256).GetBytes("<HMAC_KEY>")
    Dim m_cr As New Security.Cryptography.HMACSHA1(m_HashedKey)


    ''' <summary>
    ''' There is no As clause, so the result is Object. It can be an error text, "Z2" for a
    ''' duplicate name, or "Id~NAME~Level" for the new row.
    ''' </summary>
    Public Function Save(ByVal chUserName As String, ByVal chPureUserPas As String, ByVal iLevel As NorvivexSecurityManager.clsSecurityManager.enmSecurityUserLevel)
        chUserName = UCase(LTrim(RTrim(chUserName)))

        ' Find returns "" when no row matches, "Id~NAME~Level|" when one does, or an error text
        ' otherwise. A "~" marks a real match, which makes Save return "Z2". A non-empty text
        ' without "~", such as "no Connection", is passed back to the caller unchanged.
        Dim r = Find(chUserName)
        If r.Length = 0 Then
            'donothing 
        Else

            If r.Contains("~") Then
                Return "Z2"
            Else
                Return r
            End If

        End If


        m_cn = m_sql.SimpleConnectToDB(m_cn)


        Dim chHash As String = ""
        ' Only the hash from clsHSA.ComputeHash with "SHA256" goes into the Password column. The
        ' plain text in chPureUserPas is not written anywhere.
        chHash = clsHSA.ComputeHash(chPureUserPas, "SHA256", Nothing)


        If m_cn Is Nothing Then
            Return "no Connection"
        End If

        Dim cmd As New SqlClient.SqlCommand("", m_cn)
        Dim MaxID As Object = Nothing
        Try
            ' New Ids are max(Id)+1. For example, a maximum of 7 gives 8. On an empty table MAX
            ' returns NULL, so the first Id is 1. If this query throws, the error is swallowed and
            ' MaxID stays Nothing.
            cmd.CommandText = " select max(Id) from [User] "
            MaxID = cmd.ExecuteScalar()
            If IsDBNull(MaxID) Then
                MaxID = 1
            Else
                MaxID += 1
            End If
        Catch ex As Exception
        End Try

        ' The level enum is joined into the SQL text as its numeric value, while Id, name and hash
        ' go in as parameters.
        Dim strCommand As String = " INSERT INTO  [dbo].[User](Id,[NickName], [Password], [iLevel]) " +
                                    " VALUES(@Id, @NickName, @Password, " & iLevel & ")"

        Try
            cmd.CommandText = strCommand
            cmd.Parameters.AddWithValue("@Id", MaxID)
            cmd.Parameters.AddWithValue("@NickName", LTrim(RTrim(UCase(chUserName))))
            cmd.Parameters.AddWithValue("@Password", chHash)
            cmd.ExecuteNonQuery()
            ' Same shape as a Find row without the trailing "|". For example, Id 8, name BOB and
            ' level value 2 give "8~BOB~2".
            Return MaxID.ToString + "~" + chUserName + "~" & iLevel
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Updates a user by Id. Both branches on bInMainThread make the same connect call. An empty
    ''' chUserName keeps the stored NickName and changes only iLevel. On success it returns
    ''' "Id|NAME".
    ''' </summary>
    Public Function Update(ByVal iId As String, ByVal chUserName As String, ByVal iLevel As NorvivexSecurityManager.clsSecurityManager.enmSecurityUserLevel, ByVal chDes As String, ByVal chCreator As String, Optional ByVal bInMainThread As Boolean = True) As Object
        If bInMainThread = False Then
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        Else
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        End If
        chUserName = LTrim(RTrim(UCase(chUserName)))
        If m_cn Is Nothing Then
            Return "no Connection"
        End If

        Dim strCommand As String = " UPDATE [dbo].[User] " +
                                   " SET [NickName]=@NickName" +
                                   ", [iLevel]= " & iLevel &
                               " WHERE Id  = @Id"


        ' When the name is empty, the statement has no @NickName. The parameter is still added
        ' below but is unused by this SQL.
        If chUserName.Length = 0 Then
            strCommand = " UPDATE [dbo].[User] " +
                                   " SET " +
                                   " [iLevel]= " & iLevel &
                               " WHERE Id  = @Id"

        End If
        Dim cmd As New SqlClient.SqlCommand(strCommand, m_cn)
        cmd.Parameters.AddWithValue("@NickName", chUserName)
        cmd.Parameters.AddWithValue("@Id", iId)

        Try
            ' The old name must be read before the update, because afterwards the row already
            ' holds the new one. If(..., DBNull.Value) turns a missing row (Nothing) into SQL
            ' NULL. NULL matches nothing under "=", so no personnel rows change.
            Dim cmdOld As New SqlClient.SqlCommand("SELECT [NickName] FROM [dbo].[User] WHERE Id = @Id", m_cn)
            cmdOld.Parameters.AddWithValue("@Id", iId)
            cmd.Parameters.AddWithValue("@OldName", If(cmdOld.ExecuteScalar(), DBNull.Value))
            cmd.ExecuteNonQuery()
            If chUserName.Length > 0 Then

                ' Reuses cmd, so @NickName and @OldName carry over from the first statement.
                ' Personnel rows still holding the old name get the new one.
                cmd.CommandText = "UPDATE [dbo].[tblIMS_Personnel] " & _
                                            "set [chUserName]=@NickName " + _
                                            "where [chUserName]=@OldName"
                cmd.ExecuteNonQuery()
            End If
            Return iId & "|" & chUserName
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Only the name is used to match. The result is either the first matching row as
    ''' "Id~NAME~Level|", or "" when there is none, or an error text. Save relies on the "~" to tell
    ''' these apart.
    ''' </summary>
    Public Function Find(ByVal chUserName As String, Optional ByVal bInMainThread As Boolean = True) As String
        If bInMainThread = False Then
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        Else
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        End If
        chUserName = LTrim(RTrim(UCase(chUserName)))
        If m_cn Is Nothing Then
            Return "no Connection"
        End If

        Dim cmd As New SqlClient.SqlCommand(" SELECT [Id], [NickName], [Password], [iLevel] " +
                                                " FROM [dbo].[User] " +
                                                " Where  [NickName] = @NickName ", m_cn)
        cmd.Parameters.AddWithValue("@NickName", chUserName)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim chRes As String = ""
        Try

            dr = cmd.ExecuteReader()
            ' Only one row is read, even if several rows share the name.
            If dr.HasRows Then
                dr.Read()
                chRes &= dr("Id") & "~" & dr("NickName") & "~" & dr("iLevel") & "|"

            End If
            Return chRes
        Catch ex As Exception
            Return ex.Message
        Finally
            If dr IsNot Nothing Then
                If dr.IsClosed = False Then
                    dr.Close()
                End If
            End If
        End Try


    End Function
    ''' <summary>
    ''' Fills tb with user iUser plus every user who has no USERPARENT row in tblSecurityObjects
    ''' with iAccessLevel other than 1. It returns False when there is no connection or the fill
    ''' fails.
    ''' </summary>
    Public Function AllUsers(ByRef tb As DataTable, ByVal iUser As Integer) As Boolean
        m_cn = m_sql.SimpleConnectToDB(m_cn)

        Try
        Catch ex As Exception

        End Try


        If m_cn Is Nothing Then
            Return False
        End If

        Dim cmd As New SqlClient.SqlCommand(" SELECT [Id], [NickName],[iLevel] " +
                                                " FROM [User] " +
                                                "Where [id] = " & iUser.ToString &
                                                " or " + _
                                                    "[Id] not in " +
                                                        " ( Select Id From [User] u Inner join tblSecurityObjects obj " +
                                                        " On obj.iUserid = u.id " +
                                                        "Where obj.chObjectName = 'USERPARENT' " +
                                                        "And  iAccessLevel <> 1 ) ", m_cn)

        ' In SQL, AND binds tighter than OR, so the appended condition becomes "Id = iUser OR (Id
        ' NOT IN (...) AND Id <> 1)". For example, with iUser = 5, user 1 is hidden unless it is
        ' user 5 itself. With iUser = 1, nothing is appended.
        If iUser <> 1 Then
            cmd.CommandText &= " And [Id] <>  1 "
        End If
        cmd.CommandText &= " Order by NickName "

        Dim da As New SqlClient.SqlDataAdapter
        da.SelectCommand = cmd
        ' tb is ByRef. It is created when Nothing and otherwise cleared, so the caller's own table
        ' object is refilled and not replaced.
        If tb Is Nothing Then
            tb = New DataTable
        End If
        tb.Clear()

        Try
            da.Fill(tb)
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Fills tb with users who have a USERPARENT row whose iObjectId equals iUser and whose
    ''' iAccessLevel is not 1. It returns False when there is no connection or the fill fails.
    ''' </summary>
    Public Function ChildUsers(ByRef tb As DataTable, ByVal iUser As Integer) As Boolean
        m_cn = m_sql.SimpleConnectToDB(m_cn)

        Try
        Catch ex As Exception

        End Try


        If m_cn Is Nothing Then
            Return False
        End If

        Dim cmd As New SqlClient.SqlCommand((" SELECT [Id], [NickName],[iLevel] " +
                                                " FROM [User] " +
                                                "Where " +
                                                   " [id] in " +
                                                        " ( Select Id From [User] u Inner join tblSecurityObjects obj " +
                                                        "On obj.iuserid = u.id " +
                                                        "Where obj.chObjectName = 'USERPARENT' " +
                                                        "And iObjectId = " & iUser.ToString &
                                                        " And  iAccessLevel <> 1 ) "), m_cn)

        ' Here the appended AND follows the closing parenthesis of the IN list, so it applies to
        ' the whole WHERE. It removes user 1 for any caller other than user 1.
        If iUser <> 1 Then
            cmd.CommandText &= " And [Id] <>  1 "
        End If
        cmd.CommandText &= " Order by NickName "

        Dim da As New SqlClient.SqlDataAdapter
        da.SelectCommand = cmd
        If tb Is Nothing Then
            tb = New DataTable
        End If
        tb.Clear()

        Try
            da.Fill(tb)
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Fills tb with every user, with no filter, ordered by NickName. It returns False when there
    ''' is no connection or the fill fails.
    ''' </summary>
    Public Function FirstLevelUsers(ByRef tb As DataTable) As Boolean
        m_cn = m_sql.SimpleConnectToDB(m_cn)

        If m_cn Is Nothing Then
            Return False
        End If

        Dim cmd As New SqlClient.SqlCommand((" SELECT [Id], [NickName],[iLevel] " +
                                                " FROM [User] " +
                                                " Order by [NickName] "), m_cn)

        Dim da As New SqlClient.SqlDataAdapter
        da.SelectCommand = cmd
        If tb Is Nothing Then
            tb = New DataTable
        End If
        tb.Clear()

        Try
            da.Fill(tb)
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Builds three tables from one adapter and command. Table 0 holds channels joined to their
    ''' card and server, ordered by channel id. Table 1 holds distinct servers, and table 2 holds
    ''' distinct cards with their server. It returns Nothing when there is no connection or any
    ''' query fails.
    ''' </summary>
    Public Function AllRegisteredChannels(Optional ByVal bInMainThread As Boolean = False) As DataSet
        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)

            If m_cn Is Nothing Then Return Nothing
            Dim cmd As New SqlClient.SqlCommand("select rs.servername as rsname ,rs.serverId as rsId," & _
                                                "  ch.[name] as chname," & _
                                            "  ch.channelid as chid," & _
                                           "ca.cardnum as chCardNum," &
                                            "  ch.Channelnum as chchannelnum " & _
                                            " from Offlinerecordservers rs " & _
                                            " inner Join  offlineCard ca on   rs.serverid = ca.recordserverid" & _
                                            " inner join Offlinechannel ch  on ca.cardid = ch.cardid  " & _
                                            " order by ch.channelid", m_cn)
            Dim da As New SqlClient.SqlDataAdapter
            Dim dtSrvr As New DataTable
            Dim dtChan As New DataTable
            Dim dtCard As New DataTable
            Dim ds As New DataSet
            da.SelectCommand = cmd
            ' The table named dtCard actually receives the channel rows. Tables are added in fill
            ' order, so callers index them by position: 0 is channels, 1 is servers, 2 is cards.
            da.Fill(dtCard)
            ds.Tables.Add(dtCard)

            cmd.CommandText = "select distinct [ServerName],serverid as rsid " & _
                              " from Offlinerecordservers  "

            ' Only CommandText changes between fills. The same adapter and command serve all three
            ' queries.
            da.SelectCommand = cmd
            da.Fill(dtSrvr)
            ds.Tables.Add(dtSrvr)
            cmd.CommandText = "select distinct [Cardnum],RecordServerid,cardid  from Offlinecard c " & _
                              "inner join Offlinerecordservers rs on c.recordserverid = rs.serverid "

            da.SelectCommand = cmd
            da.Fill(dtChan)
            ds.Tables.Add(dtChan)

            Return ds
        Catch ex As Exception

        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Same three-table shape as AllRegisteredChannels, limited to servers with isActive = 1. When
    ''' bWithInActive is False, cards also need iActive equal to 1 or NULL. For example, a card with
    ''' iActive = 0 and its channels are left out unless bWithInActive is True.
    ''' </summary>
    Public Function AllChannels(ByVal bWithInActive As Boolean, Optional ByVal bInMainThread As Boolean = False) As DataSet
        Try

            If bInMainThread = False Then
                m_cn = m_sql.SimpleConnectToDB(m_cn)
            Else
                m_cn = m_sql.SimpleConnectToDB(m_cn)
            End If

            If m_cn Is Nothing Then Return Nothing
            Dim cmd As New SqlClient.SqlCommand("select rs.servername as rsname ,rs.serverId as rsId," &
                                                "  ch.[name] as chname," &
                                            "  ch.channelid as chid," &
                                           "ca.cardnum as chCardNum," &
                                            "  ch.Channelnum as chchannelnum , " &
                                            " ch.[chComment] as chComment " &
                                            " from Offlinerecordservers rs " &
                                            " inner Join  offlineCard ca on  " &
                                            " rs.serverid = ca.recordserverid inner join Offlinechannel ch  " +
                                            "on ca.cardid = ch.cardid  " +
                                            "where rs.isActive  = 1 " + IIf(bWithInActive, "", " AND ( ca.iActive = 1 OR ca.iActive IS NULL ) ") +
                                            " order by ca.cardnum,ch.Channelnum ", m_cn)
            Dim da As New SqlClient.SqlDataAdapter
            Dim dtSrvr As New DataTable
            Dim dtChan As New DataTable
            Dim dtCard As New DataTable
            Dim ds As New DataSet
            da.SelectCommand = cmd
            da.Fill(dtCard)
            ds.Tables.Add(dtCard)

            cmd.CommandText = "select distinct [ServerName],serverid as rsid  from Offlinerecordservers  where isactive = 1"

            da.SelectCommand = cmd
            da.Fill(dtSrvr)
            ds.Tables.Add(dtSrvr)
            ' Applies the same card filter as the channel query, so the card table matches the
            ' channels returned above.
            cmd.CommandText = "select distinct [Cardnum],RecordServerid,cardid " & " from Offlinecard c " +
                              "inner join Offlinerecordservers rs on c.recordserverid = rs.serverid " +
                              "where rs.isactive = 1 " + IIf(bWithInActive, "", " AND ( c.iActive = 1 OR c.iActive IS NULL ) ") +
                              " order by  [Cardnum]"

            da.SelectCommand = cmd
            da.Fill(dtChan)
            ds.Tables.Add(dtChan)

            Return ds
        Catch ex As Exception

        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' strSubnet is always empty, so the IIf adds no WHERE. Channels from every server are
    ''' returned, while the server and card tables still keep only isactive = 1. Results are ordered
    ''' by card number, then channel number.
    ''' </summary>
    Public Function AllChannels() As DataSet
        Try

            m_cn = m_sql.SimpleConnectToDB(m_cn)
            Dim strSubnet As String = ""


            If m_cn Is Nothing Then Return Nothing
            Dim cmd As New SqlClient.SqlCommand("select rs.servername as rsname ,rs.serverId as rsId," & _
                                                "  c.[name] as chname," & _
                                            "  c.channelid as chid," & _
                                           "l.cardnum as chCardNum," & _
                                            "  c.Channelnum as chchannelnum , " & _
                                            " c.[chComment] as chComment " & _
                                            " from Offlinerecordservers rs " & _
                                            " inner Join  offlineCard l on  " & _
                                            " rs.serverid = l.recordserverid inner join Offlinechannel c  " + _
                                            "on l.cardid = c.cardid  " + _
                                            IIf(strSubnet.Length > 0, " Where l.CardNum >= 0 " + strSubnet, "") + _
                                            " order by l.cardnum,c.Channelnum ", m_cn)
            Dim da As New SqlClient.SqlDataAdapter
            Dim dtSrvr As New DataTable
            Dim dtChan As New DataTable
            Dim dtCard As New DataTable
            Dim ds As New DataSet
            da.SelectCommand = cmd
            da.Fill(dtCard)
            ds.Tables.Add(dtCard)

            cmd.CommandText = "select distinct [ServerName],serverid as rsid  from Offlinerecordservers  where isactive = 1"

            da.SelectCommand = cmd
            da.Fill(dtSrvr)
            ds.Tables.Add(dtSrvr)
            cmd.CommandText = "select distinct [Cardnum],RecordServerid,cardid  from Offlinecard c " & _
                              "inner join Offlinerecordservers rs on c.recordserverid = rs.serverid " & _
                              "where rs.isactive = 1  order by  [Cardnum]"

            da.SelectCommand = cmd
            da.Fill(dtChan)
            ds.Tables.Add(dtChan)

            Return ds
        Catch ex As Exception

        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Sets a new name for user sId and repoints matching tblIMS_Personnel rows, using the same
    ''' old-name capture as Update. It returns "" on success, or an error text otherwise.
    ''' </summary>
    Public Function Rename(ByVal chUserName As String, ByVal sId As String) As String
        m_cn = m_sql.SimpleConnectToDB(m_cn)


        chUserName = LTrim(RTrim(UCase(chUserName)))
        If m_cn Is Nothing Then Return "no Connection"

        Dim strCommand As String = " UPDATE [dbo].[User] " + _
                                   " SET [NickName]=@NickName " + _
                               " WHERE Id = @Id"
        Dim cmd As New SqlClient.SqlCommand(strCommand, m_cn)
        cmd.Parameters.AddWithValue("@NickName", chUserName)
        cmd.Parameters.AddWithValue("@Id", sId)
        Try
            Dim cmdOld As New SqlClient.SqlCommand("SELECT [NickName] FROM [dbo].[User] WHERE Id = @Id", m_cn)
            cmdOld.Parameters.AddWithValue("@Id", sId)
            cmd.Parameters.AddWithValue("@OldName", If(cmdOld.ExecuteScalar(), DBNull.Value))
            cmd.ExecuteNonQuery()

            cmd.CommandText = "UPDATE [dbo].[tblIMS_Personnel] " & _
                            "set [chUserName]=@NickName " + _
                            "where [chUserName]=@OldName"
            cmd.ExecuteNonQuery()

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Matches the user by name, so NickName is set to the value it already has and only iLevel
    ''' really changes. The personnel statement likewise sets chUserName to the value it already
    ''' holds.
    ''' </summary>
    Public Function Update(ByVal chUserName As String, ByVal iLevel As NorvivexSecurityManager.clsSecurityManager.enmSecurityUserLevel) As Object
        m_cn = m_sql.SimpleConnectToDB(m_cn)


        chUserName = LTrim(RTrim(UCase(chUserName)))
        If m_cn Is Nothing Then Return "no Connection"

        Dim strCommand As String = " UPDATE [dbo].[User] " + _
                                   " SET [NickName]=@NickName, [iLevel]= " & iLevel & _
                               " WHERE [NickName] = @NickName"
        Dim cmd As New SqlClient.SqlCommand(strCommand, m_cn)
        cmd.Parameters.AddWithValue("@NickName", chUserName)
        Try
            cmd.ExecuteNonQuery()

            cmd.CommandText = "UPDATE [dbo].[tblIMS_Personnel] " & _
                            "set [chUserName]=@NickName " + _
                            "where [chUserName]=@NickName"
            cmd.ExecuteNonQuery()


            ' Reuses cmd and its @NickName parameter to read the Id back. ExecuteScalar gives
            ' Nothing when no row matches, hence both checks. It returns "no Saved", or
            ' "Id~NAME~Level".
            cmd.CommandText = " select Id from [User] where NickName = @NickName"
            Dim MaxID As Object
            MaxID = cmd.ExecuteScalar()
            If MaxID Is Nothing OrElse IsDBNull(MaxID) Then
                Return "no Saved"
            Else

                Return MaxID.ToString + "~" + chUserName + "~" & iLevel
            End If
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Deletes the [User] row first and then returns what clsSecurityObjects.Delete gives for the
    ''' same id. If that second call throws, the user row is already gone and the exception message
    ''' is returned.
    ''' </summary>
    Public Function Delete(ByVal iId As String, Optional ByVal bInMainThread As Boolean = True) As String

        Dim strCommand As String = "Delete from [User] where Id = @Id"


        If bInMainThread = True Then
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        Else
            m_cn = m_sql.SimpleConnectToDB(m_cn)
        End If

        If m_cn Is Nothing Then Return "no connection"
        Try
            Dim cmd As New SqlClient.SqlCommand(strCommand, m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            cmd.ExecuteNonQuery()

            Dim objSObj As New clsSecurityObjects

            Return objSObj.Delete(iId)

        Catch ex As Exception
            Return ex.Message
        End Try


    End Function
    ''' <summary>
    ''' A NULL level or any exception gives Custom. A missing row makes ExecuteScalar return
    ''' Nothing, which IsDBNull does not catch. CType(Nothing, Integer) then yields 0, the enum
    ''' member with value 0.
    ''' </summary>
    Public Function GetAccessLevel(ByVal iId As String) As clsSecurityManager.enmSecurityUserLevel

        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)

            Dim cmd As New SqlClient.SqlCommand("Select iLevel From [User] Where Id = @Id", m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            Dim oReturn As Object = cmd.ExecuteScalar
            If IsDBNull(oReturn) Then Return clsSecurityManager.enmSecurityUserLevel.Custom
            Return CType(oReturn, Integer)

        Catch ex As Exception
            Return clsSecurityManager.enmSecurityUserLevel.Custom
        Finally
            Try
                ' The inner Try swallows any error from Close, including m_cn being Nothing after
                ' a failed connect.
                m_cn.Close()
            Catch ex As Exception
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Returns the NickName for iId. A NULL value or an exception returns the integer 3 converted
    ''' to the string "3".
    ''' </summary>
    Public Function GetUserName(ByVal iId As String) As String

        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)

            Dim cmd As New SqlClient.SqlCommand("Select NickName From [User] Where Id = @Id", m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            Dim oReturn As Object = cmd.ExecuteScalar
            If IsDBNull(oReturn) Then Return 3
            Return oReturn

        Catch ex As Exception
            Return 3
        Finally
            Try
                m_cn.Close()
            Catch ex As Exception
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Returns the stored Password column for iId, which is the hash written by Save. A NULL value
    ''' or an exception returns the string "3".
    ''' </summary>
    Public Function GetPassword(ByVal iId As String) As String

        Try
            m_cn = m_sql.SimpleConnectToDB(m_cn)

            Dim cmd As New SqlClient.SqlCommand("Select Password From [User] Where Id = @Id", m_cn)
            cmd.Parameters.AddWithValue("@Id", iId)
            Dim oReturn As Object = cmd.ExecuteScalar
            If IsDBNull(oReturn) Then Return 3
            Return oReturn

        Catch ex As Exception
            Return 3
        Finally
            Try
                m_cn.Close()
            Catch ex As Exception
            End Try
        End Try

    End Function
End Class
