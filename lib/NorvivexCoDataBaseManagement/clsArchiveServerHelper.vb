Imports System.Globalization

''' <summary>
''' The tables 023's settings dialog loads; the values 2 to 7 are also the requests of its refresh worker.
''' </summary>
Public Enum enmSettingTableType
    Users = 1
    CallCenterMsgFormat = 3
    CallCenterMsgFilter = 4
    OfflineChannel = 5
    Scheduler = 6
    scheduleLoader = 7
    OfflineServiceScheduler = 8
    OfflineRecordServer = 9
End Enum

' NorvivexCoDataBaseManagement.clsArchiveServerHelper (missing from the first commit): the archive and recorder
' settings of 023's dialog, written from its callers: the record-server, channel and call-centre tables with
' adapters that write the grids' edits back, the time shift between call centre and recorder
' (tblCZ_CCTimeShift, which 026 reads), the call-centre auto-adjust and time-adjust switches (general
' settings) and the service scheduler (OfflineServiceScheduler).
Public Class clsArchiveServerHelper
    Const m_cCCAutoAdjust As String = "fc894f33-d615-46d0-b2af-e6ea13b83ccc"
    Const m_cTAArchiveServer As String = "d9a16eaa-b141-4f56-9a60-12ab1ed69148"
    Const m_cTARecordServer As String = "7cde998c-3f90-413e-931a-1a9de574b493"

    Public m_sc As New clsSecurityManager
    Public dtOfflineRecordServer As DataSet
    Public dtOfflineChannel As DataSet
    Public dtCallCenterMsgFilter As DataSet
    Public dtCallcenterMsgFormat As DataSet
    Public daOfflineRecordServer As SqlDataAdapter
    Public daOfflineChannel As SqlDataAdapter
    Public daCallCenterMsgFilter As SqlDataAdapter
    Public daCallcenterMsgFormat As SqlDataAdapter
    Dim m_sql As New clsSQLConnection
    Dim m_gs As New MSITelsaCoDBMng.clsGeneralSetting(clsSQLConnection.sConnectionString)

    ''' <summary>
    ''' SELECT of the table with sWhere appended. A table keyed by TF_Id gets an adapter whose commands write
    ''' added, changed and deleted rows back; new rows get their TF_Id here. Nothing when the database cannot
    ''' be read.
    ''' </summary>
    Public Function GetTable(ByVal sTable As String, ByVal type As enmSettingTableType, ByVal sWhere As String) As DataSet
        Dim cn As SqlConnection = Nothing
        If m_sql.SimpleConnectToDB(cn) Is Nothing Then Return Nothing
        ' 023's record-server grid shows IsActive as its sixth column.
        Dim sColumns As String = IIf(sTable = "OfflineRecordServers", "[ServerID], [ServerName], [ServerIP], [UserName], [Password], [IsActive], [OfflineProcessShare], [iType], [THWPath], [iConnectionType], [TF_Id]", "*")
        Dim da As New SqlDataAdapter("SELECT " & sColumns & " FROM [" & sTable & "]" & sWhere, cn)
        Dim ds As New DataSet
        da.Fill(ds)
        Dim tb As DataTable = ds.Tables(0)
        If tb.Columns.Contains("TF_Id") Then
            AddHandler tb.TableNewRow, Sub(sender As Object, e As DataTableNewRowEventArgs) e.Row("TF_Id") = Guid.NewGuid()
            Dim sSet As String = "", sColumnList As String = "", sValues As String = ""
            da.UpdateCommand = New SqlCommand("", cn)
            da.InsertCommand = New SqlCommand("", cn)
            For Each col As DataColumn In tb.Columns
                sColumnList &= IIf(sColumnList.Length > 0, ", ", "") & "[" & col.ColumnName & "]"
                sValues &= IIf(sValues.Length > 0, ", ", "") & "@" & col.ColumnName
                da.InsertCommand.Parameters.Add(New SqlParameter With {.ParameterName = "@" & col.ColumnName, .SourceColumn = col.ColumnName})
                If col.ColumnName = "TF_Id" Then Continue For
                sSet &= IIf(sSet.Length > 0, ", ", "") & "[" & col.ColumnName & "] = @" & col.ColumnName
                da.UpdateCommand.Parameters.Add(New SqlParameter With {.ParameterName = "@" & col.ColumnName, .SourceColumn = col.ColumnName})
            Next
            da.UpdateCommand.CommandText = "UPDATE [" & sTable & "] SET " & sSet & " WHERE [TF_Id] = @TF_Id"
            da.UpdateCommand.Parameters.Add(New SqlParameter With {.ParameterName = "@TF_Id", .SourceColumn = "TF_Id", .SourceVersion = DataRowVersion.Original})
            da.InsertCommand.CommandText = "INSERT INTO [" & sTable & "] (" & sColumnList & ") VALUES (" & sValues & ")"
            da.DeleteCommand = New SqlCommand("DELETE FROM [" & sTable & "] WHERE [TF_Id] = @TF_Id", cn)
            da.DeleteCommand.Parameters.Add(New SqlParameter With {.ParameterName = "@TF_Id", .SourceColumn = "TF_Id", .SourceVersion = DataRowVersion.Original})
        End If
        Select Case sTable
            Case "OfflineRecordServers" : dtOfflineRecordServer = ds : daOfflineRecordServer = da
            Case "OfflineChannel" : dtOfflineChannel = ds : daOfflineChannel = da
            Case "CallCenterMsgFilter" : dtCallCenterMsgFilter = ds : daCallCenterMsgFilter = da
            Case "CallCenterMsgFormat" : dtCallcenterMsgFormat = ds : daCallcenterMsgFormat = da
        End Select
        Return ds
    End Function

    ''' <summary>
    ''' {archive server time adjusting, recorder servers time adjusting}.
    ''' </summary>
    Public Function GetTA() As Boolean()
        Try
            Return {m_gs.GetStrValue_WithoutEncription(m_cTAArchiveServer, 1).ToUpper <> "FALSE", m_gs.GetStrValue_WithoutEncription(m_cTARecordServer, 1).ToUpper <> "FALSE"}
        Catch ex As Exception
            Return {True, True}
        End Try
    End Function

    Public Function GetCCDecoderEnableAutoAdjust() As Boolean
        Try
            Return m_gs.GetStrValue_WithoutEncription(m_cCCAutoAdjust, 1).ToUpper = "TRUE"
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function SetCCDecoderEnableAutoAdjust(ByVal bEnable As Boolean) As Boolean
        Try
            Return m_gs.IfExistUpdateElseInsertStrValue_WithoutEncription(m_cCCAutoAdjust, bEnable.ToString)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The recorder time less the call-centre time of the last shift stored, in seconds; 0 when there is none.
    ''' </summary>
    Public Function GetLastTimeShifting() As Integer
        Try
            Dim cn As SqlConnection = Nothing
            If m_sql.SimpleConnectToDB(cn) Is Nothing Then Return 0
            Using cn
                Dim dt As New DataTable
                Dim da As New SqlDataAdapter("SELECT TOP 1 [chCCTime], [chTVSTime] FROM [tblCZ_CCTimeShift] ORDER BY [iId] DESC", cn)
                da.Fill(dt)
                If dt.Rows.Count = 0 Then Return 0
                Return CInt((TimeSpan.Parse(dt.Rows(0)("chTVSTime").ToString) - TimeSpan.Parse(dt.Rows(0)("chCCTime").ToString)).TotalSeconds)
            End Using
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Stores a call-centre time and the recorder time it matches, both "HH:mm:ss".
    ''' </summary>
    Public Function SetCCtimeShift(ByVal sCallCenterTime As String, ByVal sRecorderTime As String) As Boolean
        Return Execute("INSERT INTO [tblCZ_CCTimeShift] ([chCCTime], [chTVSTime]) VALUES (@chCCTime, @chTVSTime)", "@chCCTime", sCallCenterTime, "@chTVSTime", sRecorderTime)
    End Function

    ''' <summary>
    ''' A schedule of service 1 (archive) or 2 (offline process): "HH:mm" start and stop, and the week days
    ''' Saturday to Friday as seven 1/0 characters.
    ''' </summary>
    Public Function AddScheduler(ByVal iServiceId As Integer, ByVal sStartTime As String, ByVal sStopTime As String, ByVal sWeekDay As String, ByVal sDes As String, ByVal iUserId As Integer) As Boolean
        Dim sNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture)
        Return Execute("INSERT INTO [OfflineServiceScheduler] ([iServiceid], [chStartTime], [chStopTime], [iWeekDay], [chDes], [iCreatorUserId], [iEditorUserId], [chCreationTime], [chLastEditedTime]) " &
                       "VALUES (@iServiceid, @chStartTime, @chStopTime, @iWeekDay, @chDes, @iUserId, @iUserId, @chTime, @chTime)",
                       "@iServiceid", iServiceId, "@chStartTime", sStartTime, "@chStopTime", sStopTime, "@iWeekDay", sWeekDay, "@chDes", If(sDes, ""), "@iUserId", iUserId, "@chTime", sNow)
    End Function

    Public Function UpdateScheduler(ByVal sId As String, ByVal sStartTime As String, ByVal sStopTime As String, ByVal sWeekDay As String, ByVal sDes As String, ByVal iUserId As Integer) As Boolean
        Dim sNow As String = Now.ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture)
        Return Execute("UPDATE [OfflineServiceScheduler] SET [chStartTime] = @chStartTime, [chStopTime] = @chStopTime, [iWeekDay] = @iWeekDay, [chDes] = @chDes, " &
                       "[iEditorUserId] = @iUserId, [chLastEditedTime] = @chTime WHERE [iId] = @iId",
                       "@chStartTime", sStartTime, "@chStopTime", sStopTime, "@iWeekDay", sWeekDay, "@chDes", If(sDes, ""), "@iUserId", iUserId, "@chTime", sNow, "@iId", CInt(sId))
    End Function

    Public Function DelScheduler(ByVal iId As Integer) As Boolean
        Return Execute("DELETE FROM [OfflineServiceScheduler] WHERE [iId] = @iId", "@iId", iId)
    End Function

    Private Function Execute(ByVal sSql As String, ByVal ParamArray arrNameValue() As Object) As Boolean
        Try
            Dim cn As SqlConnection = Nothing
            If m_sql.SimpleConnectToDB(cn) Is Nothing Then Return False
            Using cn
                Dim cmd As New SqlCommand(sSql, cn)
                For i As Integer = 0 To arrNameValue.Length - 2 Step 2
                    cmd.Parameters.AddWithValue(arrNameValue(i), arrNameValue(i + 1))
                Next
                Return cmd.ExecuteNonQuery() > 0
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
