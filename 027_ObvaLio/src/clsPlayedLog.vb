Imports System.Data.SqlClient
Imports System.Globalization
Imports NorvivexSecurityManager

Public Class clsPlayedLog

    Public sql As New NorvivexSecurityManager.clsSQLConnection
    ''' <summary>
    ''' Shared by the instance's methods. Each one passes it to SimpleConnectToDB and keeps the
    ''' connection that comes back.
    ''' </summary>
    Public m_con As SqlConnection = Nothing
    ''' <summary>
    ''' Supplies the Persian year, month and day for chDateP in AddPlayedLogs.
    ''' </summary>
    Private m_p As New PersianCalendar
    Dim tbUsers As New DataTable

    ''' <summary>
    ''' Links the call named by sCallInd to phone-book entry iId and name chName. When bAll is True,
    ''' it then writes the same link on every row whose number columns match any non-empty number
    ''' given. Every number argument must be non-Nothing, since its Length is read. Returns True
    ''' unless a statement throws, and that exception reaches the caller.
    ''' </summary>
    Public Function UpdateOfflineCallInfo(ByVal sCallInd As String, ByVal iId As Integer, _
                                          ByVal chName As String, _
                                                        ByVal chTel1 As String, _
                                                        ByVal chTel2 As String, _
                                                        ByVal chTel3 As String, _
                                                        ByVal chTel4 As String, _
                                                        ByVal chTel5 As String, _
                                                        ByVal chTel6 As String, _
                                                        ByVal chTel7 As String, _
                                                        ByVal chTel8 As String, _
                                                        ByVal chTel9 As String, _
                                                        ByVal chTel10 As String, _
                                                        ByVal chMobile As String, _
                                                        ByVal chFax As String, ByVal bAll As Boolean) As Boolean
        ' The Set clause is kept in chSelect so the second statement reuses it with a different
        ' Where.
        Dim chSelect As String = "Update " & m_sTableName & " Set PhoneBookId = " & iId.ToString & ", PhoneBookName = @PhoneBookName "

        m_con = sql.SimpleConnectToDB(m_con)

        Dim com As New SqlCommand(chSelect & " Where CallId = @CallId", m_con)
        com.Parameters.AddWithValue("@PhoneBookName", If(chName, ""))
        com.Parameters.AddWithValue("@CallId", If(sCallInd, ""))

        com.ExecuteNonQuery()
        ' With bAll False, only the single call row is updated.
        If bAll = False Then Return True

        ' sWhere ORs one group per non-empty number, and each group compares that number with four
        ' columns. Example: chTel1 "111" and chMobile "222", with the rest empty, give (
        ' CallNumbers = @Tel1 or ... ) or ( CallNumbers = @Mobile or ... ).
        Dim sWhere As String = ""
        If chTel1.Length > 0 Then
            sWhere = sWhere & " ( " & "CallNumbers = @Tel1 " & "or CallerID = @Tel1 or OfflineTone = @Tel1 or OfflineCid = @Tel1 ) "
            com.Parameters.AddWithValue("@Tel1", chTel1)
        End If
        If chTel2.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Tel2 " & "or CallerID = @Tel2 or OfflineTone = @Tel2 or OfflineCid = @Tel2 ) "
            com.Parameters.AddWithValue("@Tel2", chTel2)
        End If
        If chTel3.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Tel3 " & "or CallerID = @Tel3 or OfflineTone = @Tel3 or OfflineCid = @Tel3 ) "
            com.Parameters.AddWithValue("@Tel3", chTel3)
        End If
        If chTel4.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Tel4 " & "or CallerID = @Tel4 or OfflineTone = @Tel4 or OfflineCid = @Tel4 ) "
            com.Parameters.AddWithValue("@Tel4", chTel4)
        End If
        If chTel5.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Tel5 " & "or CallerID = @Tel5 or OfflineTone = @Tel5 or OfflineCid = @Tel5 ) "
            com.Parameters.AddWithValue("@Tel5", chTel5)
        End If
        If chTel6.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Tel6 " & "or CallerID = @Tel6 or OfflineTone = @Tel6 or OfflineCid = @Tel6 ) "
            com.Parameters.AddWithValue("@Tel6", chTel6)
        End If
        If chTel7.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Tel7 " & "or CallerID = @Tel7 or OfflineTone = @Tel7 or OfflineCid = @Tel7 ) "
            com.Parameters.AddWithValue("@Tel7", chTel7)
        End If
        If chTel8.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Tel8 " & "or CallerID = @Tel8 or OfflineTone = @Tel8 or OfflineCid = @Tel8 ) "
            com.Parameters.AddWithValue("@Tel8", chTel8)
        End If
        If chTel9.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Tel9 " & "or CallerID = @Tel9 or OfflineTone = @Tel9 or OfflineCid = @Tel9 ) "
            com.Parameters.AddWithValue("@Tel9", chTel9)
        End If
        If chTel10.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Tel10 " & "or CallerID = @Tel10 or OfflineTone = @Tel10 or OfflineCid = @Tel10 ) "
            com.Parameters.AddWithValue("@Tel10", chTel10)
        End If
        If chMobile.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Mobile " & "or CallerID = @Mobile or OfflineTone = @Mobile or OfflineCid = @Mobile ) "
            com.Parameters.AddWithValue("@Mobile", chMobile)
        End If
        If chFax.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " or "
            sWhere = sWhere & " ( " & "CallNumbers = @Fax " & "or CallerID = @Fax or OfflineTone = @Fax or OfflineCid = @Fax ) "
            com.Parameters.AddWithValue("@Fax", chFax)
        End If

        ' With every number empty, no second update runs. Otherwise com keeps its earlier
        ' parameters, so @PhoneBookName still fills the Set clause.
        If sWhere.Length > 0 Then

            chSelect = chSelect & " Where " & sWhere
            com.CommandText = chSelect

            com.ExecuteNonQuery()
        End If
        Return True

    End Function

    ''' <summary>
    ''' Returns each distinct chSystemUserName in tblplaylog followed by "~", for example "A~B~" for
    ''' two names. Returns "" when there are none or a query fails.
    ''' </summary>
    Public Function GetSystemNames() As String
        Dim dt As SqlClient.SqlDataReader = Nothing
        Try
            Dim cn As SqlClient.SqlConnection = Nothing
            cn = sql.SimpleConnectToDB(cn)
            Dim chSelect As String = "select chSystemUserName from tblplaylog l  group by l.chSystemUserName"
            Dim com As New SqlClient.SqlCommand(chSelect, cn)
            dt = com.ExecuteReader(CommandBehavior.CloseConnection)
            Dim chS As String = ""
            If dt.HasRows Then
                While dt.Read
                    chS = chS + dt("chSystemUserName") + "~"
                End While
            End If
            dt.Close()
            Return chS
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Fills tb with Id, NickName and iLevel of the allowed users, sorted by NickName. Returns
    ''' False when no connection opens or the fill throws. tb is created if Nothing and emptied
    ''' first.
    ''' </summary>
    Public Function AllUsers(ByRef tb As DataTable, ByVal iUser As Integer) As Boolean

        m_con = sql.SimpleConnectToDB(m_con)
        If m_con Is Nothing Then Return False
        ' The subquery drops users having a USERPARENT security object with iAccessLevel other
        ' than 1, while [id] = iUser keeps the caller's own row.
        Dim com As New SqlCommand(" SELECT [Id], [NickName],[iLevel]  " & _
                                  " FROM [User] Where [id] = " & iUser.ToString & " or [Id] not in  ( Select Id From [User] u" & _
                                  " Inner join tblSecurityObjects obj  " & _
            " On obj.iUserid = u.id Where obj.chObjectName = 'USERPARENT' And  iAccessLevel <> 1 ) ", m_con)
        ' SQL AND binds tighter than OR, so the added test only trims the second branch. For iUser
        ' 5, the result is user 5 plus users outside the subquery other than Id 1; for iUser 1 the
        ' test is skipped.
        If iUser <> 1 Then
            com.CommandText = com.CommandText & " And [Id] <>  1 "
        End If
        com.CommandText = com.CommandText & " Order by NickName "


        Dim da As New SqlClient.SqlDataAdapter
        da.SelectCommand = com
        If tb Is Nothing Then tb = New DataTable
        tb.Clear()
        Try
            da.Fill(tb)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Fills dtb with play-log rows for one CallId from up to three queries: project code 1 rows
    ''' when bContact, other project codes when bIMS, and project 5 rows always. stypes is pasted
    ''' into each Where as raw SQL, so it must be empty or begin with a connective such as And.
    ''' Returns False if any step throws, and dtb may then be partly filled.
    ''' </summary>
    Public Function GetLogs(ByRef dtb As DataTable, ByVal sGuid As String, ByVal bContact As Boolean, _
                            ByVal bIMS As Boolean, ByVal stypes As String, ByVal iUserId As Integer) As Boolean
        Try

            Dim au As New NorvivexSecurityManager.clsUsers
            tbUsers.Clear()

            ' au.m_Users lists the users m_iUserId may see, and their ids are ORed together; for
            ' example, ids 3 and 7 give p.[iUserId] = 3 Or p.[iUserId] = 7.
            au.AllAccessibleUsers(m_iUserId)
            Dim da As New SqlClient.SqlDataAdapter
            Dim sUsers As String = ""
            For i As Integer = 0 To au.m_Users.Count - 1
                If sUsers.Length > 0 Then sUsers = sUsers & " Or "
                sUsers = sUsers & " p.[iUserId] = " & au.m_Users.Item(i).iId.ToString
            Next
            ' With no accessible users, the filter falls back to m_iUserId alone. So sUsers is
            ' never empty afterwards, and each query gets an And ( ... ) clause.
            If sUsers.Length = 0 Then
                sUsers = sUsers & " p.iUserid = " & m_iUserId.ToString
            End If

            ' Joins User for the NickName and builds UserName as that nickname plus a product name
            ' chosen by iProjectCd. Only this query also returns NickName as a separate column.
            Dim chSelect As String = "Select p.[chSystemUserName] as SystemUserName,s.[NickName] , s.[NickName] + ': ' + CASE p.[iProjectCd] WHEN 1 THEN 'Contact Manager' WHEN 1000 THEN 'Cartables' ELSE 'IMS' END  as UserName , p.[chDateP] as Date,p.[chTime] as Time,p.[iProjectCd] as iProjectCd, p.[iType] As iType , CASE p.[bProfPlay] WHEN 1 THEN 'Professional play' ELSE 'Simple Play' END as PlayType, p.[chIP] as IP,p.[chDateG] as GregorianDate ,p.[chComment] as chComment" & _
  " From  tblPlayLog p inner join [User] s on s.Id = p.iUserId" & _
  " where p.iProjectCd = 1  and CallId = @CallId " & stypes & IIf(sUsers.Length > 0, " And ( " & sUsers & " ) ", "") & _
  " order by p.[chDateP] DESC,p.[chTime] DESC"
            m_con = sql.SimpleConnectToDB(m_con)
            Dim com As New SqlClient.SqlCommand(chSelect, m_con)
            com.Parameters.AddWithValue("@CallId", If(sGuid, ""))

            da.SelectCommand = com

            If dtb Is Nothing Then dtb = New DataTable
            ' When bContact is False, dtb is not filled here and is replaced below.
            If bContact Then da.Fill(dtb)

            chSelect = "Select p.[chSystemUserName] as SystemUserName, s.[NickName] + ': ' + CASE p.[iProjectCd] WHEN 1 THEN 'Contact Manager' ELSE 'IMS' END  as UserName , p.[chDateP] as Date,p.[chTime] as Time,p.[iProjectCd],   p.[iType] As iType , CASE p.[bProfPlay] WHEN 1 THEN 'Professional play' ELSE 'Simple Play' END as PlayType,p.[chIP] as IP,p.[chDateG] as GregorianDate  ,p.[chComment] as chComment" & _
  " From  tblPlayLog p inner join [User] s on s.Id = p.iUserId " & _
  " where p.iProjectCd <> 1 and CallId = @CallId " & stypes & IIf(sUsers.Length > 0, " And ( " & sUsers & " ) ", "") & _
  " order by p.[chDateP] DESC,p.[chTime] DESC"
            com.CommandText = chSelect
            da.SelectCommand = com

            Dim dt2 As New DataTable
            If bIMS Then da.Fill(dt2)
            ' If bContact is False, dtb becomes dt2 itself, so the caller's table is replaced. If
            ' bIMS is also False, it is an empty new table.
            If bContact Then
                ' Merge matches columns by name, so rows from dt2 get DBNull in the NickName
                ' column, which only the first query returns.
                dtb.Merge(dt2)
            Else
                dtb = dt2
            End If

            ' Rows logged under project 5 are read without joining User and carry fixed UserName
            ' and PlayType labels. This query runs whatever bContact and bIMS are.
            chSelect = "Select p.[chSystemUserName] as SystemUserName, 'NorvivexOfflineProcess' as UserName , p.[chDateP] as Date,p.[chTime] as Time,p.[iProjectCd],   p.[iType] As iType , 'AutoCartable' as PlayType,p.[chIP] as IP,p.[chDateG] as GregorianDate  ,p.[chComment] as chComment " & _
                       " From  tblPlayLog p where p.iProjectCd = 5 and p.CallId = @CallId " & stypes & IIf(sUsers.Length > 0, " And ( " & sUsers & " ) ", "") & _
                       " order by p.[chDateP] DESC,p.[chTime] DESC"
            com.CommandText = chSelect
            da.SelectCommand = com

            Dim dt3 As New DataTable
            da.Fill(dt3)
            ' Merged rows are appended, so dtb is ordered block by block rather than as one sorted
            ' list. Each block is newest first by chDateP, then chTime.
            dtb.Merge(dt3)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets played = 1 on the m_sTableName row for this CallId. Returns True only when at least one
    ''' row changed.
    ''' </summary>
    Private Function UpdatePlayed(ByVal sGuid As String, ByVal bProfPlay As Boolean) As Boolean

        Try

            m_con = sql.SimpleConnectToDB(m_con)
            Dim com As New SqlClient.SqlCommand("Update " & m_sTableName & " set played = 1 " & _
                                                                            " where CallId = @CallId", m_con)
            com.Parameters.AddWithValue("@CallId", If(sGuid, ""))

            If com.ExecuteNonQuery > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function getIP() As String

        Try
            ' Takes the first address DNS resolves for the machine name, whichever address family
            ' comes first. Any failure yields the loopback text 127.0.0.1.
            Dim sTmp As String = System.Net.Dns.GetHostAddresses(My.Computer.Name)(0).ToString
            Return sTmp
        Catch ex As Exception
            Return "127.0.0.1"
        End Try

    End Function

    ''' <summary>
    ''' Writes one tblPlayLog row for the call with project code 1, so it appears in GetLogs' first
    ''' query, then marks the call played. The result is UpdatePlayed's, so it is False when the
    ''' insert succeeds but no m_sTableName row has that CallId.
    ''' </summary>
    Public Function AddPlayedLogs(ByVal sGuid As String, ByVal bProfPlay As Boolean, ByVal iType As enmCallInfoActionType, ByVal chComment As String) As Boolean
        Try
            m_con = sql.SimpleConnectToDB(m_con)

            ' cD is the Gregorian date as yyyy/MM/dd, cT the 24-hour time as HH:mm:ss, and pD the
            ' same day in the Persian calendar. Each part reads Now separately.
            Dim cD As String = Now.Year.ToString & "/" & Now.Month.ToString("00") & "/" & Now.Day.ToString("00")
            Dim cT As String = Now.Hour.ToString("00") & ":" & Now.Minute().ToString("00") & ":" & Now.Second.ToString("00")
            Dim pD As String = m_p.GetYear(Now).ToString & "/" & m_p.GetMonth(Now).ToString("00") & "/" & m_p.GetDayOfMonth(Now).ToString("00")
            Dim aiType As Integer = iType
            ' The user id, the bProfPlay flag as 1 or 0, project code 1 and the action type go
            ' into the text as numbers, while the text values go in as parameters.
            Dim com As New SqlClient.SqlCommand("INSERT INTO  [tblPlayLog] ( [chSystemUserName], [chUserName],[iUserId], [chIP], [CallId], [chDateP], [chDateG], [chTime],[bProfPlay],[iProjectCd],[iType],[chComment]) " & _
                                                " VALUES( @SystemUserName , @UserName ," & m_iUserId.ToString & " , @IP , @CallId , @DateP , @DateG , @Time," & _
                                                IIf(bProfPlay, "1", "0") & ",1," & aiType.ToString & ", @Comment )", m_con)
            com.Parameters.AddWithValue("@SystemUserName", If(My.User.Name, ""))
            com.Parameters.AddWithValue("@UserName", If(m_sUserName, ""))
            com.Parameters.AddWithValue("@IP", If(getIP(), ""))
            com.Parameters.AddWithValue("@CallId", If(sGuid, ""))
            com.Parameters.AddWithValue("@DateP", pD)
            com.Parameters.AddWithValue("@DateG", cD)
            com.Parameters.AddWithValue("@Time", cT)
            com.Parameters.AddWithValue("@Comment", If(chComment, ""))
            com.ExecuteNonQuery()

            Return UpdatePlayed(sGuid, bProfPlay)
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class
