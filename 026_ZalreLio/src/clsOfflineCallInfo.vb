' Loads offline call records from SQL Server into a DataSet for the mapper, and checks whether
' call numbers or caller IDs occur more than once. All fills m_dsTotal from SelectQuery or from a
' given query. Ds hands that set out and puts an empty one in its place, and both take m_dsLock.
' Connections come from the security manager's helper and are kept in m_cn. The table name and
' channel filter are shared values that clsZalreLio.Init sets.
Imports system
Imports System.Data.sql
Imports System.Data.SqlClient


Public Class clsOfflineCallInfo
    Private m_dsTotal As DataSet
    Private m_da As SqlDataAdapter
    Private m_cn As SqlConnection
    ''' <summary>
    ''' Ds and All both lock on this, so a caller can't take the set while Fill is writing into it.
    ''' </summary>
    Private ReadOnly m_dsLock As New Object
    ''' <summary>
    ''' This shared table name goes into every query here, and clsZalreLio.Init replaces the default
    ''' with the configured table.
    ''' </summary>
    Public Shared m_CallInfo As String = "OfflineCallInfo"
    Public Shared m_sServerName As String = ""
    Private m_Count As Long = 0

    Public ReadOnly Property Count() As Long
        Get
            Return m_Count
        End Get
    End Property

    Public ReadOnly Property Ds() As DataSet
        Get
            ' Each read returns the set filled so far and installs an empty one. A second read
            ' before the next All therefore gets an empty DataSet.
            SyncLock m_dsLock
                Try
                    Dim dsTemp As DataSet = m_dsTotal
                    m_dsTotal = New DataSet
                    Return dsTemp
                Catch ex As Exception
                    Return Nothing
                End Try
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Returns at most 50 rows with IsDeleted = 0. The table name comes from m_CallInfo, and the
    ''' channel filter comes from clsZalreLio.m_usr, so clsZalreLio.Init must run before this is
    ''' read.
    ''' </summary>
    Public ReadOnly Property SelectQuery() As String
        Get
            ' Path joins the folder columns, server, card and channel. ltrim(str()) removes str's
            ' leading padding. For CardNum 2, ChannelNum 5 and SaveType 6 the path ends in
            ' \card2channel5\ plus FileName plus .MP3. SaveType 0 or 1 gives .BIN, 5 gives .tls
            ' and any other value gives .WAV. The GetChannels text is appended straight after
            ' IsDeleted = 0, so it must continue the WHERE clause.
            Return " SELECT TOP 50 i.[CallID], " & _
            " i.[Played] as Played," & _
            "rs.[ServerName] as ServerName , " & _
            " ca.[CardNum] as CardId, " & _
            " c.[ChannelNum] as ChannelId , " & _
            " c.[name] as ChannelName , " & _
            " i.[CallerID] as cid," & _
            " i.[CallerIDType] as CIDType," & _
            " i.[CallType] as CallType," & _
            " i.[CallNumbers] as  HWCall, " & _
            "  i.[Duration] as Duration," & _
            " i.[CallCenterSubscriber] as Subscribers," & _
            " i.[RingCount] as RingCount, " & _
            "  i.[StartSaveMode], i.[EndSaveMode], " & _
            " i.[OfflineTone] as SWCall, i.[OfflineCid] as SWCid," & _
            "  i.[CallCenterTone] as PBXCall , i.[CallCenterCid] as PBXCid , " & _
            "  i.[StartSaveDataGregorian] as GregorianSaveDate, " & _
            " i.[StartSaveDatePersian]  as PersianSaveDate, " & _
            " i.[StartSaveTime] as SaveTime, " & _
            "  l.[DBFolderName] + l.[ArchiveFolderName]+ '\'+ " & _
            " rs.[servername]  +  '\' + 'card'  " & _
            " + ltrim(str(l.CardNum)) + 'channel' + ltrim(str(l.ChannelNum)) + '\' + " & _
            "  i.[FileName] + " & _
            " CASE i.SaveType WHEN 0 THEN '.BIN'  " & _
            " WHEN 1 THEN '.BIN' WHEN 5 THEN '.tls' WHEN 6 THEN '.MP3' " & _
            " ELSE '.WAV' END as Path ," & _
            " i.[WeekDay] as DayOfweek ," & _
            " i.[Comment], " & _
            " i.[Mdc] as Mdc,  " & _
            " i.[PRICallerId],i.[PRISubscriber], " & _
            " i.[PlayLock], i.[CartablID], i.[FaxID],  " & _
            " i.[IsDeleted], i.[IsProcessed], i.[IsArchived], " & _
            " i.[PalsNumber],  " & _
            " i.[PhoneBookID], i.[PhoneBookName] as PhoneBookName ," & _
            " i.[SaveType] as SaveType , " & _
            " i.[SecurityCartablId] as SecurityCartablId , " & _
            " c.[ChannelId] as ChId  " & _
            " FROM [" & m_CallInfo & "] i " & _
            " inner join OfflineLocation l " & _
            " on  i.[LocationID] = l.[LocationID]  " & _
            " inner join OfflineCard ca on ca.cardid = i.cardid " & _
            " inner join OfflineChannel c on i.ChannelId = c.ChannelId " & _
            " inner join OfflineRecordServers rs on  " & _
            " i.[RecordServerID] = rs.[ServerId]" & _
            " Where IsDeleted = 0 " + clsZalreLio.m_usr.GetChannels
        End Get
    End Property


    ''' <summary>
    ''' Only counts (callnumbers, callerid) groups that occur more than once and whose number
    ''' contains s. A Nothing s is sent as "", which matches every number.
    ''' </summary>
    Public Function IsUniqueCallNumbers(ByVal s As String) As Boolean
        ' Every group that passes HAVING has a count of at least 2, and ExecuteScalar reads only
        ' the first group's count. With no group it returns Nothing, which the late-bound
        ' comparison treats as 0, so the result is True. Example: two rows with the same caller ID
        ' and number 51234, checked with s = 123, form a group of 2, so the result is False.
        Dim com As String = " select count(callnumbers)  from " & m_CallInfo & "  " & _
        " group by callnumbers,callerid  having count(callnumbers) > 1 and callnumbers like '%' + @s + '%' "


        Dim gc As SqlCommand
        gc = New SqlCommand(com)
        gc.CommandTimeout = 5000
        gc.Parameters.AddWithValue("@s", If(s, ""))

        Dim NorvivexSQLConnection As New NorvivexSecurityManager.clsSQLConnection
        m_cn = NorvivexSQLConnection.SimpleConnectToDB(m_cn)
        gc.Connection = m_cn
        ' If the helper yields no connection, the check reports False, the same as finding a
        ' duplicate.
        If gc.Connection Is Nothing Then
            Return False
        End If
        Dim ob As Object
        ob = gc.ExecuteScalar

        If IsDBNull(ob) Then
            Return False
        ElseIf ob > 1 Then
            Return False
        Else
            Return True
        End If


    End Function

    ''' <summary>
    ''' This is the same check as IsUniqueCallNumbers, but grouped by caller ID alone. Equal caller
    ''' IDs with different numbers still count as a duplicate.
    ''' </summary>
    Public Function IsUniqueCallerId(ByVal s As String) As Boolean
        Dim com As String = " select count(callerid)  from  " & m_CallInfo & " " & _
        " group by callerid  having count(callerid) > 1 and callerid like '%' + @s + '%' "


        Dim gc As SqlCommand
        gc = New SqlCommand(com)
        gc.CommandTimeout = 5000
        gc.Parameters.AddWithValue("@s", If(s, ""))

        Dim NorvivexSQLConnection As New NorvivexSecurityManager.clsSQLConnection
        m_cn = NorvivexSQLConnection.SimpleConnectToDB(m_cn)
        gc.Connection = m_cn
        If gc.Connection Is Nothing Then
            Return False
        End If
        Dim ob As Object
        ob = gc.ExecuteScalar

        If IsDBNull(ob) Then
            Return False
        ElseIf ob > 1 Then
            Return False
        Else
            Return True
        End If


    End Function

    ''' <summary>
    ''' coms must not be Nothing, because only the empty string falls back to SelectQuery.
    ''' </summary>
    Public Sub All(Optional ByVal coms As String = "")
        Dim com As String = coms
        If com.Length = 0 Then
            com = SelectQuery
        End If

        Dim gc As SqlCommand
        gc = New SqlCommand(com)
        gc.CommandTimeout = 5000

        Dim bRetry As Boolean
        bRetry = False



' This is the retry point. Each pass reconnects through the helper, so a connection closed in the
' handler is replaced before the next Fill.
tobegin:

        Dim NorvivexSQLConnection As New NorvivexSecurityManager.clsSQLConnection
        m_cn = NorvivexSQLConnection.SimpleConnectToDB(m_cn)
        gc.Connection = m_cn
        If gc.Connection Is Nothing Then
            Exit Sub
        End If

        Dim dr As SqlDataReader
        dr = Nothing

        SyncLock m_dsLock
            Try
                bRetry = False

                m_da.SelectCommand = gc
                ' This 200-second timeout, not the 5000 set above, is the one in force for the
                ' Fill.
                gc.CommandTimeout = 200
                ' Clear removes rows left from an earlier fill so they don't mix with the new
                ' ones. Fill returns the number of rows added, which becomes Count.
                m_dsTotal.Clear()
                m_Count = m_da.Fill(m_dsTotal)
            Catch ex As Exception
                ' Yes closes the connection and jumps back after the lock is released. No leaves
                ' m_dsTotal cleared and Count at its previous value.
                If MsgBox(ex.Message + vbCrLf + "Do you want to retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    m_cn.Close()
                    bRetry = True
                End If
            End Try
        End SyncLock
        If bRetry = True Then
            GoTo tobegin
        End If
    End Sub

    ''' <summary>
    ''' Maps stored CallType codes to labels, so 17 gives Incoming. Any code other than 0, 16, 17 or
    ''' 32 gives an empty string.
    ''' </summary>
    Public Function GetCallType(ByVal ct As Int16) As String
        Dim temp As String = ""
        Select Case ct
            Case 0
                temp = "Manual/None"
            Case 16
                temp = "MissedCall"
            Case 17
                temp = "Incoming"
            Case 32
                temp = "Outgoing"
            Case Else
                temp = ""
        End Select
        Return temp
    End Function


    ''' <summary>
    ''' Runs a caller-built command through the shared adapter and replaces its SelectCommand. The
    ''' command must already carry its connection, since m_cn isn't attached here. Any error returns
    ''' Nothing.
    ''' </summary>
    Public Function Search(ByVal sq As SqlCommand) As DataSet
        m_da.SelectCommand = sq
        Try
            Dim dsSearch As New DataSet
            m_da.Fill(dsSearch)
            Return dsSearch
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Ds and All use m_dsTotal, so it has to exist before either is used.
    ''' </summary>
    Public Sub New()
        m_da = New SqlDataAdapter
        m_dsTotal = New DataSet
    End Sub
End Class
