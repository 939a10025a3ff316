' Finds the recording-server call that matches a call-center message, and can store what the match
' reveals. Init cleans the message, checks all filter boxes and starts the background worker. The
' worker makes sure the SQL helper function exists, then runs either the filters the user ticked
' or an automatic chain of queries through m_vc, and keeps the resulting rows in m_ar. When the
' worker finishes, the grid shows those rows in virtual mode and the checkboxes show the filters
' that were last applied. If exactly one row qualifies, the user is asked whether to save its
' channel-to-Co link and time pair, and the saved pairs feed later time-shift estimates. The
' context menu plays, copies, locates or relabels the selected record.
Imports System.Data.SqlClient
Imports NorvivexClientLogMgr.clsLogManagement
Imports NorvivexSecurityManager
Imports NorvivexCoDataBaseManagement
Imports NorvivexCoDataBaseManagement.clsCallCenterMassage
Public Class frmMapper
    Dim m_player As Norvivex4MediaPlayer.clsNorvivex4MediaPlayer
    ''' <summary>
    ''' Message being matched, with colons and slashes already removed by Init, so its start time is
    ''' HHMMSS and its date is digits only. Every query builder reads it.
    ''' </summary>
    Dim m_TCallCenterMassages As TCallCenterMessage
    Dim m_dt As DataTable
    Dim m_da As SqlDataAdapter
    Dim m_cm As SqlCommand
    Dim m_cn As SqlConnection
    ''' <summary>
    ''' Rows from the last query, in table order. The virtual-mode grid reads them by row index, and
    ''' the Update menus and the double-click player index into them the same way. Nothing means no
    ''' result.
    ''' </summary>
    Dim m_ar() As DataRow
    Dim m_sCallNumber As String = ""
    Dim m_sCid As String = ""
    Dim m_sOrder As String = " order by startsavetime desc"
    Dim m_sTime As String = ""
    Dim m_CoInnerJoin As String = " Inner join CallCenterMessage m on c.CallCenterCo = m.Co "
    Dim m_sCallType As String = ""
    Dim m_sCo As String = ""
    Dim m_sDate As String = ""
    Dim m_sExt As String = ""
    Dim m_Rec As clsRecord = New clsRecord
    ''' <summary>
    ''' Lock object that serializes CellValueNeeded calls.
    ''' </summary>
    Dim m_obj As Object = New Object
    ''' <summary>
    ''' True when the run was started by Init, false when started by the test button, so bw_DoWork
    ''' chooses AutoMap or ManualMap from this.
    ''' </summary>
    Dim m_bAuto As Boolean = True
    ''' <summary>
    ''' These flags record which filters the last query actually used. Each query step clears them
    ''' through ResetcheckBoxes and sets its own, and bw_RunWorkerCompleted copies them back into
    ''' the checkboxes.
    ''' </summary>
    Dim m_bCallNumber As Boolean = False
    Dim m_bCid As Boolean = False
    Dim m_bOrder As Boolean = False
    Dim m_bTime As Boolean = False
    Dim m_bCoInnerJoin As Boolean = False
    Dim m_bCallType As Boolean = False
    Dim m_bCo As Boolean = False
    Dim m_bDate As Boolean = False
    Dim m_vc As clsOfflineCallInfo
#Region " Getting TimeShift "
    ''' <summary>
    ''' Reads the newest stored pair of call-center and recording-server times ("HH:MM:SS" strings)
    ''' and returns the absolute gap between them in seconds. For example, 10:00:30 and 10:02:00
    ''' give 90. If there is no row, or reading or parsing fails, the default of 180 is returned.
    ''' The Finally block closes the reader even when the Return inside the Try has already run.
    ''' </summary>
    Private Function GetLastTimeShifting() As Integer
        Dim dr As SqlDataReader = Nothing
        Dim iDifference As Integer = 180
        Try
            If m_cm Is Nothing Then
                m_cm = New SqlCommand
            End If
            m_cm.Connection = m_cn
            m_cm.CommandText = "Select Top 1 chCCTime,chTVSTime from  tblCZ_CCTimeShift Order by iId Desc"
            dr = m_cm.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                Dim chStartTime As String = CType(dr("chCCTime"), String)
                Dim chCenterTime As String = CType(dr("chTVSTime"), String)
                dr.Close()
                Dim chStartTimeSplit() As String = chStartTime.Split(CChar(":"))
                Dim chCenterTimeSplit() As String = chCenterTime.Split(CChar(":"))
                Dim iCenterHour As Integer = Int32.Parse(chCenterTimeSplit(0))
                Dim iCenterMunite As Integer = Int32.Parse(chCenterTimeSplit(1))
                Dim iCenterSecond As Integer = Int32.Parse(chCenterTimeSplit(2))
                Dim iStartHour As Integer = Int32.Parse(chStartTimeSplit(0))
                Dim iStartMunite As Integer = Int32.Parse(chStartTimeSplit(1))
                Dim iStartSecond As Integer = Int32.Parse(chStartTimeSplit(2))
                ' Both times are placed on today's date, so a pair that straddles midnight
                ' (23:59:50 and 00:00:10) yields a gap of almost a day rather than 20 seconds.
                Dim cfromtime As New DateTime(Now.Year, Now.Month, Now.Day, iCenterHour, iCenterMunite, iCenterSecond)
                Dim ctotime As New DateTime(Now.Year, Now.Month, Now.Day, iStartHour, iStartMunite, iStartSecond)
                Dim ctdiff As TimeSpan = ctotime - cfromtime
                Return CInt(Math.Abs(ctdiff.TotalSeconds))
            End If
        Catch ex As Exception
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
        End Try
        Return iDifference
    End Function
#End Region
#Region " GetPath Function "
    ''' <summary>
    ''' Exceptions from the file lookup turn into an empty string.
    ''' </summary>
    Private Function GetPath(ByVal id As String) As String
        Try
            Return clsFileInfo.GetFilePath(id)
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region
#Region " CreateFunction if does not Exist "
    ''' <summary>
    ''' Tries to create the scalar function GetCCStop, which turns an HHMMSS integer plus a duration
    ''' into seconds since midnight. For example, 103015 with duration 20 gives 10*3600 + 30*60 + 15
    ''' + 20 = 37835. The time filters in InitQuery and the wider search steps call it as
    ''' dbo.getccstop. Errors, such as the function already existing, are swallowed, and the result
    ''' is always True. m_cm must already have a connection, which CheckFunction sets up first.
    ''' </summary>
    Private Function CreateFunction() As Boolean
        m_cm.CommandText = " create FUNCTION GetCCStop   (@StartTime int,  @Duration int)  RETURNS Int  AS  BEGIN  declare @Sec as int  declare @M as int  declare @T as int  set @Sec  =  @starttime  % 100  Set @startTime = (@startTime - @Sec) /100  set @M = @starttime % 100  Set @startTime = (@startTime - @M) /100  set @T = @starttime * 60 + @M  Set @t = ( @t * 60 )  + @Sec + @duration  return @t  End "
        Try
            m_cm.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        Return True
    End Function
#End Region
#Region " shifting "
    ''' <summary>
    ''' Shifts the message start time by the latest stored time gap, forward or backward, and
    ''' returns it as HHMMSS. For example, 102000 shifted by 90 seconds gives 102130 forward and
    ''' 101830 backward. Only the time of day is kept, so 235950 plus 180 wraps to 000250. The gap
    ''' is also stored in m_iCallCenterShift. Any parse failure returns "", which leaves the time
    ''' fragment in InitQuery incomplete.
    ''' </summary>
    Private Function ShiftTime(Optional ByVal bAdd As Boolean = True) As String
        Try
            Dim Hours As String = m_TCallCenterMassages.m_sStartTime.Substring(0, 2)
            Dim minutes As String = m_TCallCenterMassages.m_sStartTime.Substring(2, 2)
            Dim seconds As String = m_TCallCenterMassages.m_sStartTime.Substring(4, 2)
            Dim iHours As Integer = Int32.Parse(Hours)
            Dim iminutes As Integer = Int32.Parse(minutes)
            Dim iseconds As Integer = Int32.Parse(seconds)

            Dim dttime As New DateTime(Now.Year, Now.Month, Now.Day, iHours, iminutes, iseconds)
            m_iCallCenterShift = GetLastTimeShifting()
            If bAdd Then
                dttime = dttime.AddSeconds(m_iCallCenterShift)
            Else
                dttime = dttime.AddSeconds(-m_iCallCenterShift)
            End If
            Return dttime.Hour.ToString("00") & dttime.Minute.ToString("00") & dttime.Second.ToString("00")
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region
#Region " shifting Width "
    ''' <summary>
    ''' Same as ShiftTime, but uses a fixed window of 240 seconds instead of the stored gap. It also
    ''' writes 240 into m_iCallCenterShift. WidespreadSearch and UseNumberWidth use it to widen the
    ''' time filter.
    ''' </summary>
    Private Function ShiftTimeWidth(Optional ByVal bAdd As Boolean = True) As String
        Try
            Dim Hours As String = m_TCallCenterMassages.m_sStartTime.Substring(0, 2)
            Dim minutes As String = m_TCallCenterMassages.m_sStartTime.Substring(2, 2)
            Dim seconds As String = m_TCallCenterMassages.m_sStartTime.Substring(4, 2)
            Dim iHours As Integer = Int32.Parse(Hours)
            Dim iminutes As Integer = Int32.Parse(minutes)
            Dim iseconds As Integer = Int32.Parse(seconds)
            Dim dttime As New DateTime(Now.Year, Now.Month, Now.Day, iHours, iminutes, iseconds)
            m_iCallCenterShift = 240
            If bAdd Then
                dttime = dttime.AddSeconds(m_iCallCenterShift)
            Else
                dttime = dttime.AddSeconds(-m_iCallCenterShift)
            End If
            Return dttime.Hour.ToString("00") & dttime.Minute.ToString("00") & dttime.Second.ToString("00")
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region
#Region " Initialize Query "
    ''' <summary>
    ''' Rebuilds every SQL fragment from the current message. Call type is 16 or 17 for inbound
    ''' calls, depending on whether the call went unanswered, and 32 otherwise. Only the number
    ''' filter that matches the direction is filled: call number for outbound, caller ID for
    ''' inbound. The other one stays empty.
    ''' </summary>
    Private Sub InitQuery()
        m_sCallType = ""
        If m_TCallCenterMassages.m_iDirection = CallDirected.IsInBound Then
            If m_TCallCenterMassages.m_bIsNotanswered Then
                m_sCallType &= " AND i.CallType =  16 "
            Else
                m_sCallType &= " AND i.CallType =  17 "
            End If
        Else
            m_sCallType &= " AND i.CallType =  32 "
        End If
        If m_TCallCenterMassages.m_sCallNumber.Length > 0 AndAlso m_TCallCenterMassages.m_iDirection = CallDirected.IsOutBound Then
            ' Matches on a five-digit slice: the last six characters, then the first five of
            ' those. For example, "02112345678" becomes "345678", then "34567", and the filter is
            ' LIKE '%34567%'. Single quotes are doubled so the value stays inside the literal.
            m_sCallNumber = " And i.CallNumbers Like '%" & Replace(Strings.Left(Strings.Right(m_TCallCenterMassages.m_sCallNumber, 6), 5), "'", "''") & "%' "
        Else
            m_sCallNumber = ""
        End If
        If m_TCallCenterMassages.m_sCid.Length > 0 AndAlso m_TCallCenterMassages.m_iDirection = CallDirected.IsInBound Then
            m_sCid = " And i.CallerID Like '%" & Replace(Strings.Left(Strings.Right(m_TCallCenterMassages.m_sCid, 6), 5), "'", "''") & "%' "
        Else
            m_sCid = ""
        End If
        m_sCo = " and c.callcenterco = '" & Replace(m_TCallCenterMassages.m_sCo, "'", "''") & "' "
        ' Keeps records that overlap the message. A record qualifies when it starts before the
        ' start shifted forward, and its end (start plus duration, in seconds, via GetCCStop) is
        ' later than the start shifted backward plus the message duration.
        m_sTime = " and i.startsavetime <  " & ShiftTime(True) & vbCrLf & " and dbo.getccstop(i.startsavetime,i.duration) > dbo.getccstop(" & ShiftTime(False) & "," & m_TCallCenterMassages.m_iDuration.ToString & ") " & vbCrLf
        ' The date must parse as a whole number under invariant culture, or InitQuery throws.
        ' Slashes were already removed by Init, so for example 2020/05/01 arrives as 20200501.
        m_sDate = "  i.startsavedatagregorian = " & Long.Parse(m_TCallCenterMassages.m_sStartDate.ToString, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Sub
#End Region
#Region " Primary Method for finding target & Initialize "
    ''' <summary>
    ''' Returns False and changes nothing while a search is running. Otherwise it normalizes the
    ''' message, turns on auto mode and every filter box, and starts the worker. The grid is hidden
    ''' and unbound, and the wait picture is shown, until bw_RunWorkerCompleted runs.
    ''' </summary>
    Public Function Init(ByVal callcentermsg As TCallCenterMessage) As Boolean
        If bw.IsBusy <> True Then
            callcentermsg.m_sStartTime = callcentermsg.m_sStartTime.Replace(":", "")
            callcentermsg.m_sStartDate = callcentermsg.m_sStartDate.Replace("/", "")
            ' Strips separators and punctuation from the call number so the five-digit slice in
            ' InitQuery lands on digits. The caller ID is left unchanged.
            Dim s() As String = {"-", "_", "~", "`", "!", "#", "$", "%", "'", ".", ",", ";", ":", """", "^"}
            Dim i As Integer
            For i = 0 To s.Length - 1
                callcentermsg.m_sCallNumber = callcentermsg.m_sCallNumber.Replace(s(i), "")
            Next
            m_TCallCenterMassages = callcentermsg
            m_bAuto = True
            m_sExt = callcentermsg.m_sExt
            chkUseCallerId.Checked = True
            chkTime.Checked = True
            chkCallType.Checked = True
            chkUseCo.Checked = True
            bw.RunWorkerAsync()
            dgv.Visible = False
            dgv.DataSource = Nothing
            PicWait.Visible = True
            Return True
        Else
            Return False
        End If
    End Function
#End Region
#Region " Check Function "
    ''' <summary>
    ''' Runs on the worker thread at the start of each search. It opens a connection through
    ''' clsSQLConnection, attaches it to the shared m_cm, and ensures GetCCStop exists before any
    ''' query uses it.
    ''' </summary>
    Private Sub CheckFunction()
        Dim sc As New clsSQLConnection
        m_cn = sc.SimpleConnectToDB(m_cn)
        If m_cm Is Nothing Then
            m_cm = New SqlCommand
        End If
        m_cm.Connection = m_cn
        CreateFunction()
    End Sub
#End Region
#Region " ManualMap "
    ''' <summary>
    ''' Builds one query from the user's checkboxes. The date is always included. The caller-ID box
    ''' adds both the number and caller-ID fragments, only one of which is non-empty. Each applied
    ''' filter sets its flag so the boxes reflect the query afterwards.
    ''' </summary>
    Private Sub ManualMap()
        m_bCallNumber = False
        m_bCallType = False
        m_bCid = False
        m_bCo = False
        m_bCoInnerJoin = False
        m_bDate = False
        m_bOrder = False
        m_bTime = False
        InitQuery()
        Dim SQL As String = ""
        ' m_vc.SelectQuery supplies the base select, and the fragments here each start with AND.
        SQL = m_vc.SelectQuery()
        SQL &= " And " & m_sDate
        If chkUseCo.Checked Then
            SQL &= m_sCo
            m_bCo = True
        End If
        If chkUseCallerId.Checked Then
            SQL &= m_sCallNumber
            SQL &= m_sCid
            m_bCid = True
            m_bCallNumber = True
        End If
        If chkCallType.Checked Then
            SQL &= m_sCallType
            m_bCallType = True
        End If
        If chkTime.Checked Then
            SQL &= m_sTime
            m_bTime = True
        End If
        Dim iCount As Integer = 0
        Dim bCheck As Boolean = False
        m_vc.All(SQL)
    End Sub
#End Region
#Region " Auto Mapping Part "
    ''' <summary>
    ''' First automatic step: date, call type and the time window based on the stored shift. It is
    ''' the only automatic step that calls InitQuery, so every later step reuses the fragments it
    ''' built.
    ''' </summary>
    Private Function FirstStep() As String
        InitQuery()
        Dim SQL As String = ""
        SQL = m_vc.SelectQuery()
        SQL &= " And " & m_sDate & m_sCallType & m_sTime
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        Return SQL
    End Function
#Region " Widespread Search "
    ''' <summary>
    ''' Same filters as FirstStep, but it replaces m_sTime with the fixed 240-second window. Because
    ''' m_sTime is shared, any step run after this one also uses the wider window.
    ''' </summary>
    Private Function WidespreadSearch() As String
        Dim SQL As String = ""
        SQL = m_vc.SelectQuery()
        m_sTime = " and i.startsavetime <  " & ShiftTimeWidth(True) & vbCrLf & " and dbo.getccstop(i.startsavetime,i.duration) > dbo.getccstop(" & ShiftTimeWidth(False) & "," & m_TCallCenterMassages.m_iDuration.ToString & ") " & vbCrLf
        SQL &= " And " & m_sDate & m_sCallType & m_sTime
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        Return SQL
    End Function
#End Region
#Region " All In This Days "
    ''' <summary>
    ''' Keeps only date and call type, dropping time, number and Co.
    ''' </summary>
    Private Function AllInThisDay() As String
        Dim SQL As String = ""
        SQL = m_vc.SelectQuery()
        ' i want to drop callnumbers & duration & co
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        SQL &= " And " & m_sDate & m_sCallType
        Return SQL
    End Function
#End Region
#Region " Use Co & Not Time "
    ''' <summary>
    ''' Adds the Co filter to date, call type and whatever time window m_sTime currently holds.
    ''' </summary>
    Private Function UseCo_First() As String
        Dim SQL As String = ""
        SQL = m_vc.SelectQuery()
        SQL &= " And " & m_sDate & m_sCallType & m_sTime & m_sCo
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        m_bCo = True
        Return SQL
    End Function
#End Region
#Region " Use Co & Number "
    ''' <summary>
    ''' The narrowest filter set: date, call type, time, Co and the number that matches the
    ''' direction.
    ''' </summary>
    Private Function UseCo_Second() As String
        Dim SQL As String = ""
        SQL = m_vc.SelectQuery()
        SQL &= " And " & m_sDate & m_sCallType & m_sTime & m_sCo & m_sCallNumber & m_sCid
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        m_bCo = True
        m_bCallNumber = True
        m_bCid = True
        Return SQL
    End Function
#End Region
#Region " Use Number "
    ''' <summary>
    ''' Date, call type, time and number, without Co.
    ''' </summary>
    Private Function UseNumber() As String
        Dim SQL As String = ""
        SQL = m_vc.SelectQuery
        ResetcheckBoxes()
        SQL &= " And " & m_sDate & m_sCallType & m_sTime & m_sCallNumber & m_sCid
        m_bTime = True
        m_bDate = True
        m_bCallType = True
        m_bCallNumber = True
        m_bCid = True
        Return SQL
    End Function
#End Region
#Region " Use Number Width "
    ''' <summary>
    ''' Like UseNumber, but it first overwrites m_sTime with the 240-second window, so later steps
    ''' keep the widened time filter.
    ''' </summary>
    Private Function UseNumberWidth() As String
        Dim SQL As String = ""
        SQL = m_vc.SelectQuery
        m_sTime = " and i.startsavetime <  " & ShiftTimeWidth(True) & vbCrLf & " and dbo.getccstop(i.startsavetime,i.duration) > dbo.getccstop(" & ShiftTimeWidth(False) & "," & m_TCallCenterMassages.m_iDuration.ToString & ") " & vbCrLf
        SQL &= " And " & m_sDate & m_sCallType & m_sTime & m_sCallNumber & m_sCid
        ResetcheckBoxes()
        m_bDate = True
        m_bCallType = True
        m_bTime = True
        m_bCallNumber = True
        m_bCid = True
        Return SQL
    End Function
#End Region
    ''' <summary>
    ''' Runs the query through m_vc and returns its row count. m_vc keeps the result, and bw_DoWork
    ''' later reads it from m_vc.Ds, so the last query run is the one that is displayed.
    ''' </summary>
    Private Function GetCount(ByVal s As String) As Integer
        m_vc.All(s)
        Return CInt(m_vc.Count)
    End Function
    ''' <summary>
    ''' Clears the filter-usage flags that the query steps set. m_bOrder and m_bCoInnerJoin are not
    ''' touched here.
    ''' </summary>
    Private Sub ResetcheckBoxes()
        m_bCallNumber = False
        m_bCallType = False
        m_bCid = False
        m_bCo = False
        m_bDate = False
        m_bTime = False
    End Sub
    ''' <summary>
    ''' Narrows or widens the search by result count, starting from FirstStep. More than one row
    ''' adds the number, then Co, falling back to the wide-window number query if Co removes
    ''' everything. No rows from FirstStep leads to the wide search. Each run leaves the last
    ''' query's rows in m_vc.
    ''' </summary>
    Private Sub AutoMap(ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim iCount As Integer
        Dim s As String = FirstStep()
        iCount = GetCount(s)
        ResetcheckBoxes()
        ' Example trace: FirstStep finds 3 rows and UseNumber finds 0. UseNumberWidth then widens
        ' the window. If that still finds 0, UseCo_First runs with the now-wide window, and if it
        ' too is empty, FirstStep is rebuilt from scratch.
        If iCount > 1 Then
            s = UseNumber()
            iCount = GetCount(s)
            If iCount > 1 Then
                s = UseCo_Second()
                iCount = GetCount(s)
                If iCount = 0 Then
                    s = UseNumberWidth()
                    iCount = GetCount(s)
                End If
            Else
                If iCount = 0 Then
                    s = UseNumberWidth()
                    iCount = GetCount(s)
                    If iCount > 4 Then
                        s = UseCo_Second()
                        iCount = GetCount(s)
                        If iCount = 0 Then
                            s = UseNumberWidth()
                            iCount = GetCount(s)
                        End If
                    Else
                        If iCount = 0 Then
                            s = UseCo_First()
                            iCount = GetCount(s)
                            If iCount = 0 Then
                                s = FirstStep()
                                iCount = GetCount(s)
                            End If
                        End If
                    End If
                End If
            End If
        Else
            If iCount = 0 Then
                s = WidespreadSearch()
                iCount = GetCount(s)
            End If
        End If
    End Sub
#End Region
#Region " BackgroundWorker "
    ''' <summary>
    ''' Worker thread: prepares the connection and function, runs the chosen search, then takes the
    ''' rows of the first result table into m_ar. Only a result of exactly one row goes on to
    ''' AddCoToChannel, whose message string becomes e.Result. Exceptions are logged, and m_ar keeps
    ''' whatever value it had.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        Try
            CheckFunction()
            If Not m_bAuto Then
                ManualMap()
            Else
                AutoMap(e)
            End If
            Dim DS As DataSet = m_vc.Ds
            If DS IsNot Nothing AndAlso DS.Tables.Count > 0 Then
                m_dt = DS.Tables(0)
                If m_dt IsNot Nothing Then
                    m_ar = m_dt.Select
                    If m_ar.Length = 1 Then
                        ' SaveTime is padded to six digits, so 93005 becomes "093005".
                        ' AddSubToTimeShiftting relies on that width to insert its colons.
                        Dim sMessage As String = AddCoToChannel(m_ar(0)("ChId").ToString, m_ar(0).Item("CardId").ToString, m_ar(0).Item("ChannelId").ToString, CInt(m_ar(0).Item("SaveTime")).ToString("000000"), m_TCallCenterMassages.m_sCo, m_TCallCenterMassages.m_sCallNumber, m_TCallCenterMassages.m_sCid)
                        If sMessage.Length > 0 Then
                            e.Result = sMessage
                        Else
                            e.Result = Nothing
                        End If
                    End If
                Else
                    m_ar = Nothing
                End If
            Else
                m_ar = Nothing
            End If
        Catch ex As Exception
            AddLog(ex.Message, "Mapper thread")
        End Try
    End Sub
    ''' <summary>
    ''' UI thread: sizes the virtual grid to m_ar, after which CellValueNeeded pulls each value. It
    ''' then shows the count in the title and the current command text in TextBox1. The checkboxes
    ''' are restored from the flags of the query that ran.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            If m_ar IsNot Nothing Then
                dgv.RowCount = m_ar.Length
            Else
                dgv.RowCount = 0
            End If
            Text = "Find (" & dgv.RowCount.ToString & ") Results"
            TextBox1.Text = m_cm.CommandText
        Catch ex As Exception
        End Try
        chkCallType.Checked = m_bCallType
        chkTime.Checked = m_bTime
        chkUseCo.Checked = m_bCo
        chkUseCallerId.Checked = m_bCid
        PicWait.Visible = False
        dgv.Visible = True
        If e.Result IsNot Nothing Then
            ' e.Result has the form message|ChId|Co|SaveTime, as built by AddCoToChannel. Fewer
            ' than four parts means no prompt is shown.
            Dim s() As String = e.Result.ToString.Split(CChar("|"))
            If s.Length > 3 Then
                Dim sChId As String = s(1)
                Dim ssMessage As String = s(0)
                Dim sGId As String = s(2)

                If MsgBox(ssMessage, MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRight) = MsgBoxResult.Yes Then
                    updateCo(sChId, m_TCallCenterMassages.m_sCo)
                    ' Saving the time pair adds a row that GetLastTimeShifting returns as the
                    ' newest, so the next ShiftTime uses this gap.
                    AddSubToTimeShiftting(m_TCallCenterMassages.m_sStartTime, s(3))
                End If
            End If
        End If
    End Sub
#End Region
#Region " Control Events "
#Region " Default Test Button Events Form Control "
    ''' <summary>
    ''' Starts a manual search using the current checkbox states. Clicks are ignored while a search
    ''' is running.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If bw.IsBusy <> True Then
            PicWait.Visible = True
            dgv.Visible = False
            m_bAuto = False
            bw.RunWorkerAsync()
        End If
    End Sub
#End Region
#Region " Default Playing Form Control "
    ''' <summary>
    ''' Handles double-clicks. It builds a select string for the row's CallId with the table name
    ''' appended after "|", and passes it to the player along with the connection string and user
    ''' ID.
    ''' </summary>
    Private Sub dgv_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.CellMouseDoubleClick
        If dgv.SelectedRows.Count > 0 And e.RowIndex >= 0 Then
            Dim gid As String = m_ar(e.RowIndex).Item("CallId").ToString
            Dim sSql As String = "Select CallId From " & m_strCallInfoTable & " Where CallId='" & gid & "'|" & m_strCallInfoTable

            ' Only the first call creates the player; every call hands it the record to play.
            If m_player Is Nothing Then
                m_player = New Norvivex4MediaPlayer.clsNorvivex4MediaPlayer
            End If
            m_player.Init(clsSQLConnection.sConnectionString, m_usr.m_UserInfo.iId, "", sSql)
        End If
    End Sub
#End Region
#Region " AddSubToCallInfo "
    ''' <summary>
    ''' Sets CallCenterSubscriber on the call-info table for the given CallId, using parameters. The
    ''' connection it opens is closed in Finally, and execution errors are swallowed.
    ''' </summary>
    Private Sub AddSubToCallInfo(ByVal gid As Guid, ByVal subscriber As String)
        'Add subscriber to a call Info
        Dim sc As New clsSQLConnection
        Dim cm As SqlCommand = New SqlCommand("", sc.SimpleConnectToDB(Nothing))
        If cm.Connection Is Nothing Then Exit Sub
        cm.CommandText = "Update dbo." & m_strCallInfoTable & " set CallCenterSubscriber = @Subscriber Where CallId  = @CallId"
        cm.Parameters.AddWithValue("@Subscriber", subscriber)
        cm.Parameters.AddWithValue("@CallId", gid.ToString)
        Try
            cm.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            If cm.Connection IsNot Nothing Then cm.Connection.Close()
        End Try
        'Finish Adding
    End Sub
#End Region
#Region " update Co "
    ''' <summary>
    ''' Stores the Co on the OfflineChannel row whose ChannelId equals the passed ID. Callers pass
    ''' the row's ChId column. Errors are ignored, and the connection is closed in Finally.
    ''' </summary>
    Private Sub updateCo(ByVal channelId As String, ByVal Co As String)
        Dim sc As New clsSQLConnection
        Dim cm As SqlCommand = New SqlCommand("", sc.SimpleConnectToDB(Nothing))
        If cm.Connection Is Nothing Then Exit Sub
        cm.CommandText = "Update dbo.OfflineChannel set CallCenterCo = @Co Where ChannelId  = @ChannelId"
        cm.Parameters.AddWithValue("@Co", Co)
        cm.Parameters.AddWithValue("@ChannelId", channelId)
        Try
            cm.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            If cm.Connection IsNot Nothing Then cm.Connection.Close()
        End Try
    End Sub
#End Region
#Region " AddSubToTimeShiftting "
    ''' <summary>
    ''' Turns two HHMMSS strings into HH:MM:SS and inserts them as a pair. For example, "093005"
    ''' becomes "09:3005" and then "09:30:05". Inputs must be at least four characters long, or
    ''' Insert throws before the connection is closed.
    ''' </summary>
    Private Sub AddSubToTimeShiftting(ByVal chCCTime As String, ByVal chTVSTime As String)
        Dim sc As New clsSQLConnection
        Dim cm As SqlCommand = New SqlCommand("", sc.SimpleConnectToDB(Nothing))
        If cm.Connection Is Nothing Then Exit Sub
        chCCTime = chCCTime.Insert(2, ":")
        chCCTime = chCCTime.Insert(5, ":")
        chTVSTime = chTVSTime.Insert(2, ":")
        chTVSTime = chTVSTime.Insert(5, ":")
        cm.CommandText = "INSERT INTO [tblCZ_CCTimeShift]" & "([chCCTime], [chTVSTime])VALUES" & "(@chCCTime, @chTVSTime)"
        cm.Parameters.AddWithValue("@chCCTime", chCCTime)
        cm.Parameters.AddWithValue("@chTVSTime", chTVSTime)
        Try
            cm.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            If cm.Connection IsNot Nothing Then cm.Connection.Close()
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Returns "" when no connection opens, when ChannelId is not an integer, or when neither the
    ''' call number nor the caller ID is unique according to m_vc. Otherwise it returns a yes/no
    ''' prompt built from the card, channel, Co and both times, followed by "|", ChannelId, Co and
    ''' TVSTime, for bw_RunWorkerCompleted to split.
    ''' </summary>
    Private Function AddCoToChannel(ByVal ChannelId As String, ByVal sCard As String, ByVal sChannel As String, ByVal TVSTime As String, ByVal Co As String, ByVal Num As String, ByVal cid As String) As String
        Dim sc As New clsSQLConnection
        Dim cm As SqlCommand = New SqlCommand("", sc.SimpleConnectToDB(Nothing))
        If cm.Connection Is Nothing Then Return ""
        Dim IsUniqueCallerId As Boolean = False
        Dim IsUniqueCallNumbers As Boolean = False
        IsUniqueCallerId = m_vc.IsUniqueCallerId(cid)
        IsUniqueCallNumbers = m_vc.IsUniqueCallNumbers(Num)
        Dim iChId As Integer = -1
        If Not Int32.TryParse(ChannelId, iChId) Then Return ""
        If Not (IsUniqueCallerId) And Not (IsUniqueCallNumbers) Then Return ""

        Dim ssMessage As String = "احتمالا کارت شماره " & sCard & " کانال شماره " & sChannel & " به خط شماره " & Co & " سانترال متصل می باشد " & vbCr & " در زمان اين رکورد زمان ارشيو سرور ضبط مکالمات: " & m_TCallCenterMassages.m_sStartTime.Insert(2, ":").Insert(5, ":") _
        & " و زمان سانترال : " & TVSTime.Insert(2, ":").Insert(5, ":") & vbCr & " آیا مایل هستید اين اطلاعات ذخيره و در تخمينهاي بعدي مورد استفاده قرار گيرد؟"
        Return ssMessage & "|" & ChannelId & "|" & Co & "|" & TVSTime
    End Function
#End Region
#Region " Default Class Load "
    ''' <summary>
    ''' m_vc is created here and is used by every query step and by the uniqueness checks.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        m_vc = New clsOfflineCallInfo
    End Sub
#End Region
#Region " Virtual Mode "
    ''' <summary>
    ''' Supplies grid values from m_ar in virtual mode. Coded columns go through m_Rec formatters.
    ''' Columns 1 and 2 are read by name, and column 0 shows one of two images depending on Played.
    ''' Row indexes past m_ar return Nothing. Exit Try still reaches ResumeLayout. Any other error
    ''' leaves the cell empty.
    ''' </summary>
    Private Sub dgv_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles dgv.CellValueNeeded
        SyncLock m_obj
            Try
                dgv.SuspendLayout()
                If e.RowIndex >= m_ar.Length Then
                    e.Value = Nothing
                    Exit Try
                End If
                Select Case e.ColumnIndex
                    Case 6
                        e.Value = m_Rec.CheckHWCid(e, m_ar)
                    Case 7
                        e.Value = m_Rec.GetCallerIDType(CType(m_ar(e.RowIndex).Item(e.ColumnIndex), Short))
                    Case 8
                        e.Value = m_Rec.GetCallType(CType(m_ar(e.RowIndex).Item(e.ColumnIndex), Short))
                    Case 10
                        e.Value = m_Rec.Getduration(CULng(m_ar(e.RowIndex).Item(e.ColumnIndex)))
                    Case 11
                        e.Value = m_Rec.CheckHWSubscriber(e, m_ar)
                    Case 13
                        e.Value = m_Rec.GetSaveMode(CType(m_ar(e.RowIndex).Item(e.ColumnIndex), Short))
                    Case 14
                        e.Value = m_Rec.GetSaveMode(CType(m_ar(e.RowIndex).Item(e.ColumnIndex), Short))
                    Case 19
                        e.Value = m_Rec.FormatDate(m_ar(e.RowIndex).Item(e.ColumnIndex).ToString)
                    Case 20
                        e.Value = m_Rec.FormatDate(m_ar(e.RowIndex).Item(e.ColumnIndex).ToString)
                    Case 21
                        e.Value = m_Rec.formatTime(CType((m_ar(e.RowIndex).Item(e.ColumnIndex)), Integer))
                    Case 23
                        e.Value = m_Rec.GetdayOfWeek(CType(m_ar(e.RowIndex).Item(e.ColumnIndex), Short))
                    Case 1
                        e.Value = IIf(IsDBNull(m_ar(e.RowIndex).Item("PhoneBookName")), "", m_ar(e.RowIndex).Item("PhoneBookName"))
                    Case 2
                        e.Value = m_ar(e.RowIndex).Item("ServerName")
                    Case 0
                        If Not IsDBNull(m_ar(e.RowIndex).Item("Played")) AndAlso m_ar(e.RowIndex).Item("Played") <> 0 Then
                            e.Value = ImageList1.Images(1)
                        Else
                            e.Value = ImageList1.Images(0)
                        End If
                    Case 9
                        e.Value = m_Rec.CheckHWCall(e, m_ar)
                    Case Else
                        e.Value = m_ar(e.RowIndex).Item(e.ColumnIndex)
                End Select


                If dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).HasStyle Then
                    ' Back color comes from the call type in column 8. Rows with a FaxID get dark
                    ' red text. Both branches apply the same colors, so the result does not depend
                    ' on HasStyle.
                    dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = m_Rec.GetColor(CType((m_ar(e.RowIndex).Item(8)), Short), CType((m_ar(e.RowIndex).Item(8)), Short))
                    If Not IsDBNull(m_ar(e.RowIndex).Item("FaxID")) Then
                        dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.DarkRed
                    Else
                        dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = SystemColors.ControlText
                    End If
                Else
                    dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = m_Rec.GetColor(CType((m_ar(e.RowIndex).Item(8)), Short), CType((m_ar(e.RowIndex).Item(8)), Short))
                    If Not IsDBNull(m_ar(e.RowIndex).Item("FaxID")) Then
                        dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.DarkRed
                    Else
                        dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = SystemColors.ControlText
                    End If
                End If
            Catch ex As Exception
            End Try
            dgv.ResumeLayout()
        End SyncLock
    End Sub
#End Region
#Region " IMassage Implementation "
    Public Event OnChangeCCTimeShifting(ByVal iCcTimeShift As Integer)
    Public Event OnColumnShowChanged(ByVal strColumnChanged As String)
    ''' <summary>
    ''' Sets the header text of columns 1 through 24 by index, then applies the stored visibility
    ''' string. Errors from RefreshColumns are ignored.
    ''' </summary>
    Public Sub ImplementSetting()
        dgv.Columns.Item(1).HeaderText = "نام"
        dgv.Columns.Item(2).HeaderText = "نام سرور"
        dgv.Columns.Item(3).HeaderText = "شماره کارت"
        dgv.Columns.Item(4).HeaderText = "شماره کانال"
        dgv.Columns.Item(5).HeaderText = "نام کانال"
        dgv.Columns.Item(6).HeaderText = "شماره مبداء"
        dgv.Columns.Item(7).HeaderText = "CidType"
        dgv.Columns.Item(8).HeaderText = "نوع تماس"
        dgv.Columns.Item(9).HeaderText = "شماره تماس"
        dgv.Columns.Item(10).HeaderText = "مدت"
        dgv.Columns.Item(11).HeaderText = "شماره داخلی"
        dgv.Columns.Item(12).HeaderText = "تعداد زنگها"
        dgv.Columns.Item(13).HeaderText = "شروع ضبط"
        dgv.Columns.Item(14).HeaderText = "پایان ضبط"
        dgv.Columns.Item(15).HeaderText = "SW Call"
        dgv.Columns.Item(16).HeaderText = "SW Cid"
        dgv.Columns.Item(17).HeaderText = "PBX Call"
        dgv.Columns.Item(18).HeaderText = "PBX Cid"
        dgv.Columns.Item(19).HeaderText = "تاریخ میلادی"
        dgv.Columns.Item(20).HeaderText = "تاریخ شمسی"
        dgv.Columns.Item(21).HeaderText = "زمان ذخیره"
        dgv.Columns.Item(22).HeaderText = "مسیر ذخیره"
        dgv.Columns.Item(23).HeaderText = "روز هفته"
        dgv.Columns.Item(24).HeaderText = "توضیحات"
        Try
            RefreshColumns()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' m_strShowingColumn holds one character per column. "1" shows the column and ticks its View
    ''' menu item at the same index; any other character hides it and clears the tick. Columns
    ''' beyond the string's length keep their current visibility.
    ''' </summary>
    Public Sub RefreshColumns()
        Dim tsmi As ToolStripMenuItem = Nothing
        Dim iCount As Integer = 0
        For i As Integer = 0 To m_strShowingColumn.Length - 1
            If i > dgv.Columns.Count Then
                Return
            End If
            If m_strShowingColumn.Chars(i) = "1"c Then
                If dgv.Columns.Count > i Then
                    dgv.Columns(i).Visible = True
                End If
                If tsmiView.DropDownItems.Count > i Then
                    tsmi = CType(tsmiView.DropDownItems(i), ToolStripMenuItem)
                    tsmi.Checked = True
                End If
            Else
                If dgv.Columns.Count > i Then
                    dgv.Columns(i).Visible = False
                End If
                iCount += 1
                If tsmiView.DropDownItems.Count > i Then
                    tsmi = CType(tsmiView.DropDownItems(i), ToolStripMenuItem)
                    tsmi.Checked = False
                End If
            End If
        Next
    End Sub
#End Region
#Region " Form Load Events "
    ''' <summary>
    ''' Fills in the headers and visibility, then shows the current shift value in ccShift.
    ''' </summary>
    Private Sub frmMapper_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ImplementSetting()
        ccShift.Value = m_iCallCenterShift
    End Sub
#End Region
#Region " Right Click Functions "
#Region " tsmiSelected_Click "
    ''' <summary>
    ''' Finds the clicked item's position among its siblings and uses it as the column index, so
    ''' View menu order must match column order. It sets that position in the visibility string and
    ''' shows or hides the column to match the check state. OnColumnShowChanged is raised with the
    ''' new string even when no item matches.
    ''' </summary>
    Private Sub tsmiCardID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiChannelID.Click, tsmiChannelName.Click, tsmiCallType.Click, tsmiComment.Click, tsmiDuration.Click, tsmiEndSaveMode.Click, tsmiGregorianSaveDate.Click, tsmiHWCall.Click, tsmiHWCid.Click, tsmiCidType.Click, tsmiMDC.Click, tsmiPath.Click, tsmiPBXCall.Click, tsmiPBXCid.Click, tsmiPersianSaveDate.Click, tsmiPhoneBookName.Click, tsmiRingCount.Click, tsmiSaveTime.Click, tsmiServerName.Click, tsmiStartSaveMode.Click, tsmiSubscriber.Click, tsmiSWCall.Click, tsmiSWCid.Click, tsmiWeekDay.Click, tsmiCardID.Click
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        For i As Integer = 0 To item.Owner.Items.Count - 1
            If item.Owner.Items(i).Name = item.Name Then
                ' A position the stored string lacks is a shown column, as RefreshColumns leaves it.
                m_strShowingColumn = m_strShowingColumn.PadRight(item.Owner.Items.Count, "1"c)
                If item.Checked Then
                    dgv.Columns(i).Visible = True
                    m_strShowingColumn = m_strShowingColumn.Remove(i, 1)
                    m_strShowingColumn = m_strShowingColumn.Insert(i, "1")
                Else
                    dgv.Columns(i).Visible = False
                    m_strShowingColumn = m_strShowingColumn.Remove(i, 1)
                    m_strShowingColumn = m_strShowingColumn.Insert(i, "0")
                End If
                Exit For
            End If
        Next
        RaiseEvent OnColumnShowChanged(m_strShowingColumn)
    End Sub
#End Region
    ''' <summary>
    ''' Users without phone book access are warned and leave. Nothing else happens here.
    ''' </summary>
    Private Sub AddToPhoneBookToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToPhoneBookToolStripMenuItem.Click
        If m_usr.m_UserInfo.bAccessToRPhoneBook = False Then
            MsgBox("شما به این صفحه اجازه دسترسی ندارید", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
    End Sub
#Region " find traget"
    ''' <summary>
    ''' Opens the folder that holds the selected record. Reversing the path, cutting from its first
    ''' backslash and reversing back keeps everything up to the last backslash. For example,
    ''' "D:\rec\a.wav" becomes "D:\rec\", and Process.Start opens that folder. Errors, including a
    ''' path with no backslash, are ignored.
    ''' </summary>
    Private Sub FindTargetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindTargetToolStripMenuItem.Click
        Try
            Dim sRes As String = clsFileInfo.GetFilePath(CStr(dgv.SelectedRows(0).Cells("colPath").Value))
            Dim sFileName As String = Strings.StrReverse(sRes)
            sFileName = sFileName.Substring(sFileName.IndexOf("\"), sFileName.Length - sFileName.IndexOf("\"))
            sFileName = Strings.StrReverse(sFileName)
            Process.Start(sFileName)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Send To"
    ''' <summary>
    ''' Copies each selected record's file into the chosen folder, overwriting files of the same
    ''' name, and reports how many were copied. A main-folder path needs GetAccess. A missing file
    ''' or a refused access stops the whole loop without the count message.
    ''' </summary>
    Private Sub tsmiSendTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSendTo.Click
        If m_usr.m_UserInfo.bAccessToPCC = False Then
            MsgBox("شما به این صفحه اجازه دسترسی ندارید", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If dgv.SelectedRows.Count < 1 Then Exit Sub
        If fdlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim sPath As String = fdlg.SelectedPath
        Dim iCount As Integer = 0
        Try
            For i As Integer = 0 To dgv.SelectedRows.Count - 1
                Dim Path As String = clsFileInfo.GetFilePath(CStr(dgv.SelectedRows(i).Cells("colPath").Value))
                If clsFileInfo.CheckFileExtension(Path) = enmFileInfo.MainFolder Then
                    If Not clsFileInfo.GetAccess Then Exit Sub
                End If
                If clsFileInfo.CheckMp3(Path) = enmFileInfo.NotFound Then
                    MsgBox("This file dose not exist in wav or mp3 format!", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                ' Splitting on both backslash and the platform separator leaves the file name as
                ' the last part.
                Dim s() As String = Path.Split(CChar("\"), IO.Path.DirectorySeparatorChar)
                My.Computer.FileSystem.CopyFile(Path, IO.Path.Combine(sPath, s(s.Length - 1)), True)
                iCount += 1
            Next
            MsgBox(iCount.ToString & " file(s) copied successfully", MsgBoxStyle.Information)
        Catch ex As Exception

        End Try
    End Sub
#End Region
#End Region
#Region " Gold Wav Player "
    ''' <summary>
    ''' Opens the selected record in GoldWave from the application's folder, after the same access
    ''' and file-existence checks as Send To. The path is quoted so spaces survive.
    ''' </summary>
    Private Sub tsmiGPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiGPlay.Click
        If m_usr.m_UserInfo.bAccessToPCC = False Then
            MsgBox("شما به این صفحه اجازه دسترسی ندارید", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If dgv.SelectedRows.Count <= 0 Then Exit Sub
        Dim sPath As String = clsFileInfo.GetFilePath(CStr(dgv.SelectedRows(0).Cells("colPath").Value))
        Dim IsMainPath As Boolean = False
        Dim bCheckMP3 As enmFileInfo = clsFileInfo.CheckFileExtension(sPath)
        If bCheckMP3 = enmFileInfo.MainFolder Then
            If Not clsFileInfo.GetAccess() Then
                Exit Sub
            End If
        End If
        If clsFileInfo.CheckMp3(sPath) = enmFileInfo.NotFound Then
            MsgBox("This file dose not exist in wav or mp3 format!", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Try
            Process.Start(Application.StartupPath & "\GoldWave\GoldWave.exe", """" & sPath & """")
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region " MenuStrip Default Play "
    ''' <summary>
    ''' Reuses the double-click handler by building synthetic mouse arguments for the first selected
    ''' row at column 1.
    ''' </summary>
    Private Sub tsmiWPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiWPlay.Click
        If dgv.SelectedRows.Count > 0 Then
            Try
                Dim eMiddle As New System.Windows.Forms.DataGridViewCellMouseEventArgs(1, dgv.SelectedRows.Item(0).Index, 0, 0, _
    New System.Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Right, 1, 0, 0, 0))
                dgv_CellMouseClick(Me, eMiddle)
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region
#Region " Update Co "
    ''' <summary>
    ''' After confirmation, saves the message's Co on the channel of the first selected row, matched
    ''' by its ChId.
    ''' </summary>
    Private Sub UpdateCoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateCoToolStripMenuItem.Click
        Try
            If dgv.SelectedRows.Count <= 0 Then
                Exit Sub
            End If
            Dim index As Integer = dgv.SelectedRows(0).Index
            Dim sCard As String = m_ar(index).Item("CardId").ToString
            Dim sChannel As String = m_ar(index).Item("ChannelId").ToString
            Dim ChID As String = m_ar(index).Item("ChId").ToString
            If MsgBox("آیا مطمئن هستید که خط" & m_TCallCenterMassages.m_sCo & " سانترال به کارت " & sCard & " کانال " & sChannel & " متصل می باشد؟", MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRight) = MsgBoxResult.Yes Then
                updateCo(ChID, m_TCallCenterMassages.m_sCo)
                MsgBox("بروز رسانی خطوط با موفقیت انجام شد")
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region
#Region " Update TimeShifting "
    ''' <summary>
    ''' After confirmation, saves the message start time paired with the selected row's SaveTime,
    ''' padded to six digits, as a new time-shift sample.
    ''' </summary>
    Private Sub UpdateTimeShiftingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateTimeShiftingToolStripMenuItem.Click
        Try
            If dgv.SelectedRows.Count <= 0 Then
                Exit Sub
            End If
            Dim index As Integer = dgv.SelectedRows(0).Index
            If MsgBox(" زمان آرشیو سرور : " & m_TCallCenterMassages.m_sStartTime.Insert(2, ":").Insert(5, ":") & " و زمان سانترال : " & CInt(m_ar(index).Item("SaveTime")).ToString("000000").Insert(2, ":").Insert(5, ":") & " می باشد " & vbCr & "آيا ميخواهيد اين اطلاعات ذخيره و در تخمينهاي بعدي مورد استفاده قرار گيرد؟", MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxRight) = MsgBoxResult.Yes Then
                AddSubToTimeShiftting(m_TCallCenterMassages.m_sStartTime, CInt(m_ar(index).Item("SaveTime")).ToString("000000"))
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region " ccShift_ValueChanged "
    ''' <summary>
    ''' Passes the control's value on as an integer through OnChangeCCTimeShifting. Conversion
    ''' errors are ignored.
    ''' </summary>
    Private Sub ccShift_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ccShift.ValueChanged
        Try
            RaiseEvent OnChangeCCTimeShifting(Convert.ToInt32(ccShift.Value))
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
