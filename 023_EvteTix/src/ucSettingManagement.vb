' Reads and writes one user's client settings through a single clstblClientSetting record held in
' m_db, keyed by UserId. Each setting property returns a built-in default while UserId is not
' positive. Otherwise its getter returns the value held in m_db, reloading the record first when
' called with bCashed False, and its setter writes the field and saves the record under
' oSettingLock. Assigning a non-empty ConnectionString also stores it in clsSQLConnection and
' starts Timer1, whose ticks run a background reload on bw and raise OnSettingUpdated when that
' reload yields a language value. The worker does nothing until both ConnectionString and UserId
' are set.
Imports NorvivexSecurityManager
Imports NorvivexCoDataBaseManagement

Public Enum enmAutoRunState
    Normal = 1
    None = 2
    Hide = 3
End Enum
Public Enum enmLogState
    None = 1
    Mediume = 2
    high = 3
End Enum
Public Enum enmConnectionType
    Connected
    Connecting
    DisConnected
End Enum
Public Enum enmDBlClickAction
    Professional = 0
    Simple = 1
End Enum
Public Enum enmIconWindowMode
    [Default] = 0
    Minimal = 1
    Maximal = 2
End Enum
''' <summary>
''' Values are explicit and not in declaration order (Cid is 2, Ring is 3). ShowIconWindow saves
''' them into the setting record, so renumbering a member changes how stored settings are read back.
''' </summary>
Public Enum enmIconType
    [Call] = 0
    Answer = 1
    Ring = 3
    Cid = 2
    None = 9
    All = 10
    Subscriber = 11
    LongCall = 17
    Scheduling = 33
End Enum
Public Class ucSettingManagement

    Public Enum enmServiceTargetStatus As Integer
        Start = 0
        [Stop] = 1
        Restart = 2
    End Enum
    Public Enum enmSecurityUserLevel
        Guest = 0
        Limited = 1
        Administrator = 2
        Custom = 3
    End Enum

    ''' <summary>
    ''' One record shared by every property. Getters read its fields and setters call Save with only
    ''' the user id, so Save receives no field name and works on the record as a whole.
    ''' </summary>
    Public m_db As NorvivexCoDataBaseManagement.clstblClientSetting
    ''' <summary>
    ''' Zero or negative means no user: getters then return their built-in defaults and setters drop
    ''' the value without saving.
    ''' </summary>
    Public iUserId As Integer = 0
    Public sConnectionstring As String = ""
    Public sLastError As String = ""
    ''' <summary>
    ''' Taken by every setter and by bw_DoWork around its reload, so a save and a background reload
    ''' of m_db never interleave. Getters do not take it.
    ''' </summary>
    Private ReadOnly oSettingLock As New Object()
    ''' <summary>
    ''' The record is created right after the designer components, so m_db is never Nothing once the
    ''' control exists. Its fields keep the record class's initial values until the first Load.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_db = New NorvivexCoDataBaseManagement.clstblClientSetting()

    End Sub
    ''' <summary>
    ''' Raised from bw_RunWorkerCompleted after a background reload returns a language value.
    ''' Handlers can then read the properties with bCashed True and get the reloaded values without
    ''' another database round trip.
    ''' </summary>
    Public Event OnSettingUpdated()

    ''' <summary>
    ''' Visible in the designer. Assigning a non-empty value is what starts the periodic background
    ''' reload, so the control stays idle until a string is given.
    ''' </summary>
    <System.ComponentModel.Description("Connectionstring used to save and load settings"), System.ComponentModel.Category("Connection Status")> _
    Public Property ConnectionString() As String
        Get
            Return sConnectionstring
        End Get
        Set(ByVal value As String)
            ' An empty string (the designer's value) leaves the process's connection string as it is.
            If value.Length = 0 Then
                Exit Property
            End If
            sConnectionstring = value
            ' clsSQLConnection.sConnectionString is reached through the class, not an instance, so
            ' this assignment is seen by every user of that class, not only this control.
            clsSQLConnection.sConnectionString = value
            ' Only the first non-empty assignment starts the timer. Later assignments change the
            ' string while the timer keeps running.
            If Not Me.Timer1.Enabled Then
                Me.Timer1.Enabled = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting the user does not reload m_db. Until a getter is called with bCashed False or the
    ''' timer's reload runs, cached getters still return the previous record's values.
    ''' </summary>
    <System.ComponentModel.Description("Id of the user"), System.ComponentModel.Category("Connection Status")> _
Public Property UserId() As Integer
        Get
            Return iUserId
        End Get
        Set(ByVal value As Integer)
            iUserId = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue("Farsi"), System.ComponentModel.Category("Client Setting"), System.ComponentModel.Description("Language = English or Farsi")> _
    Default Public Property Language(ByVal bCashed As Boolean) As String
        Get
            If iUserId > 0 Then
                ' With bCashed True, OrElse skips the Load call. With False, the record is
                ' reloaded first. Both branches return the same field, so a failed Load still
                ' yields whatever value m_db held before the call.
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.iLanguage
                Else
                    Return m_db.iLanguage
                End If
            End If
            ' Reached only when no user is set. It matches the DefaultValue attribute on the
            ' property.
            Return "Farsi"
        End Get
        Set(ByVal value As String)
            If iUserId > 0 Then
                ' Without the lock, a reload running in bw_DoWork could replace the new value with
                ' the stored one between this assignment and the Save below.
                SyncLock oSettingLock
                    m_db.iLanguage = value
                    ' Every assignment costs one database save, even when the value is unchanged.
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property

    Public Property ShowIconWindow(Optional ByVal bCashed As Boolean = True) As enmIconType
        Get
            If iUserId > 0 Then
                ' Same reload pattern as Language, but bCashed defaults to True here, so a plain
                ' read never touches the database.
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.iShowIconWindow
                Else
                    Return m_db.iShowIconWindow
                End If
            End If
            Return enmIconType.All
        End Get
        Set(ByVal value As enmIconType)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.iShowIconWindow = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property

    Public Property TimeAdjustMode(Optional ByVal bCashed As Boolean = True) As Short
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.iTimeAdjustMode
                Else
                    Return m_db.iTimeAdjustMode
                End If
            End If
            Return 1
        End Get
        Set(ByVal value As Short)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.iTimeAdjustMode = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property LogMode(Optional ByVal bCashed As Boolean = True) As enmLogState
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.iLogMode
                Else
                    Return m_db.iLogMode
                End If
            End If
            Return enmLogState.Mediume
        End Get
        Set(ByVal value As enmLogState)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.iLogMode = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property AlarmingNewRecord(Optional ByVal bCashed As Boolean = True) As Boolean
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.bAlarmingNewRecord
                Else
                    Return m_db.bAlarmingNewRecord
                End If
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.bAlarmingNewRecord = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property DecodeFsk(Optional ByVal bCashed As Boolean = True) As Boolean
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.bDecodeFsk
                Else
                    Return m_db.bDecodeFsk
                End If
            End If
            Return True
        End Get
        Set(ByVal value As Boolean)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.bDecodeFsk = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property AutoRun(Optional ByVal bCashed As Boolean = True) As Boolean
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.bAutoRun
                Else
                    Return m_db.bAutoRun
                End If
            End If
            ' With no user, AutoRun defaults to True, as DecodeFsk does. The other Boolean
            ' settings in this control default to False.
            Return True
        End Get
        Set(ByVal value As Boolean)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.bAutoRun = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property DefaultGoldwave(Optional ByVal bCashed As Boolean = True) As Boolean
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.bDefaultGoldwave
                Else
                    Return m_db.bDefaultGoldwave
                End If
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.bDefaultGoldwave = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property BlinkLongSecond(Optional ByVal bCashed As Boolean = True) As Short
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.iblinklongsec
                Else
                    Return m_db.iblinklongsec
                End If
            End If
            Return 3
        End Get
        Set(ByVal value As Short)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.iblinklongsec = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property

    Public Property IconwindonHeight(Optional ByVal bCashed As Boolean = True) As Short
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.iIconwindonHeight
                Else
                    Return m_db.iIconwindonHeight
                End If
            End If
            ' With no user, the icon window is 260 wide by 180 high; IconwindonWidth below
            ' supplies the 260.
            Return 180
        End Get
        Set(ByVal value As Short)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.iIconwindonHeight = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property IconwindonWidth(Optional ByVal bCashed As Boolean = True) As Short
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.iIconwindonWidth
                Else
                    Return m_db.iIconwindonWidth
                End If
            End If
            Return 260
        End Get
        Set(ByVal value As Short)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.iIconwindonWidth = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property CallCenterMaxDiffer(Optional ByVal bCashed As Boolean = True) As Short
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.iCallCenterMaxDiffer
                Else
                    Return m_db.iCallCenterMaxDiffer
                End If
            End If
            Return 3
        End Get
        Set(ByVal value As Short)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.iCallCenterMaxDiffer = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property ShowInactiveCards(Optional ByVal bCashed As Boolean = True) As Boolean
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.bShowInactiveCards
                Else
                    Return m_db.bShowInactiveCards
                End If
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.bShowInactiveCards = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property CallInfoTableName(Optional ByVal bCashed As Boolean = True) As String
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.strCallInfoTable
                Else
                    Return m_db.strCallInfoTable
                End If
            End If
            ' The table name comes straight from the stored record. With no user, it falls back to
            ' OfflineCallInfo.
            Return "OfflineCallInfo"
        End Get
        Set(ByVal value As String)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.strCallInfoTable = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property ShowingElement(Optional ByVal bCashed As Boolean = True) As String
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.strShowingElement
                Else
                    Return m_db.strShowingElement
                End If
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.strShowingElement = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property ColumnsWidth(Optional ByVal bCashed As Boolean = True) As String
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.strColumnsWidth
                Else
                    Return m_db.strColumnsWidth
                End If
            End If
            ' With no user, ColumnsWidth, ShowingElement, RecordListFont and Advanced all return
            ' an empty string. A caller therefore cannot tell a missing user apart from an empty
            ' stored value.
            Return ""
        End Get
        Set(ByVal value As String)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.strColumnsWidth = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property RecordListFont(Optional ByVal bCashed As Boolean = True) As String
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.strFont
                Else
                    Return m_db.strFont
                End If
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.strFont = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property TopmostIconWindow(Optional ByVal bCashed As Boolean = True) As Boolean
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.bTopmostIconWindow
                Else
                    Return m_db.bTopmostIconWindow
                End If
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.bTopmostIconWindow = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    Public Property Advanced(Optional ByVal bCashed As Boolean = True) As String
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.chAdvanced
                Else
                    Return m_db.chAdvanced
                End If
            End If
            Return ""
        End Get
        Set(ByVal value As String)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.chAdvanced = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property

    Public Property IconWindowMode(Optional ByVal bCashed As Boolean = True) As enmIconWindowMode
        Get
            If iUserId > 0 Then
                If bCashed OrElse m_db.Load(iUserId, sLastError) Then
                    Return m_db.iIconwindonMode
                Else
                    Return m_db.iIconwindonMode
                End If
            End If
            ' The stored integer is returned as enmIconWindowMode. With no user, the result is
            ' Default (0).
            Return enmIconWindowMode.Default
        End Get
        Set(ByVal value As enmIconWindowMode)
            If iUserId > 0 Then
                SyncLock oSettingLock
                    m_db.iIconwindonMode = value
                    m_db.Save(iUserId, sLastError)
                End SyncLock
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each tick starts at most one reload and skips the tick while the previous reload is still
    ''' running, so slow database access drops ticks rather than queuing them. The busy icon set
    ''' here is swapped back in bw_RunWorkerCompleted.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Exceptions are caught and ignored, so a failure while starting the worker does not
        ' escape the tick handler.
        Try
            If Not bw.IsBusy Then
                Me.BackgroundImage = My.Resources.UpSettings_48x48
                bw.RunWorkerAsync()
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. Until both a connection string and a positive user id exist, it
    ''' does nothing and leaves e.Result as Nothing, so no update event follows.
    ''' </summary>
    Private Sub bw_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        ' Any exception also leaves e.Result as Nothing, which the completion handler treats as no
        ' update.
        Try
            If sConnectionstring.Length > 0 AndAlso iUserId > 0 Then
                SyncLock oSettingLock
                    ' Language(False) reloads m_db from the database for this user, which
                    ' refreshes the whole shared record, not just the language. The returned text
                    ' serves only as a non-Nothing signal for the completion handler.
                    Dim objResult As Object = Me.Language(False)
                    e.Result = objResult
                End SyncLock
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Raises OnSettingUpdated only when the worker produced a result. A skipped reload, a caught
    ''' exception, or a language field that is Nothing raises nothing. The idle icon is then
    ''' restored.
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        Try
            If e.Result IsNot Nothing Then
                RaiseEvent OnSettingUpdated()
            End If
            Me.BackgroundImage = My.Resources.Settings_32x32

        Catch ex As Exception

        End Try

    End Sub
End Class
