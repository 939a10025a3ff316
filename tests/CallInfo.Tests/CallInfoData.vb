Imports System.IO
Imports System.Reflection

''' <summary>
''' The recorded calls that 026 and 027 show: three calls of one day on channel 3 of card 1 of the recorder SRV, whose
''' recordings lie on the archive server ARCH (a folder under a share root of the test's own).
''' </summary>
Public Module CallInfoData
    ''' <summary>10:30:20, 60 s, answered, from 09121234567.</summary>
    Public Const CALL_A As String = "6b1f7d2a-3c4e-4f5a-8b9c-0d1e2f3a4b5c"
    ''' <summary>09:00:00, 30 s, answered, from 09121234567.</summary>
    Public Const CALL_B As String = "7c2a8e3b-4d5f-4a6b-9c0d-1e2f3a4b5c6d"
    ''' <summary>10:31:00, 40 s, outgoing to 02188776655.</summary>
    Public Const CALL_C As String = "8d3b9f4c-5e6a-4b7c-8d1e-2f3a4b5c6d7e"
    Public ReadOnly m_sShareRoot As String = Path.Combine(Path.GetTempPath(), "CallInfo.Tests." & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Puts the calls, their channel and the archive server back as they were first, and the recordings in place.
    ''' </summary>
    Public Sub Seed(ByVal db As clsSqlFixture)
        For Each sTable As String In {"OfflineCallInfo", "OfflineRecordServers", "OfflineCard", "OfflineChannel", "OfflineLocation", "OfflinePath", "OfflineFax",
                                      "CallCenterMessage", "tblCZ_CCTimeShift", "tblPlayLog", "tblIMS_CompanyPerson", "GeneralSetting"}
            db.Execute("DELETE FROM [" & sTable & "]")
        Next
        db.Execute("INSERT INTO [GeneralSetting] ([SettingId], [Sequence], [StrValue]) VALUES ('5c8c059c-b815-4c0b-9fc2-8f2d67289dbb', 1, 'ARCH')")
        db.Execute("INSERT INTO [OfflineRecordServers] ([ServerID], [ServerName], [IsActive]) VALUES (1, 'SRV', 1)")
        db.Execute("INSERT INTO [OfflineCard] ([CardID], [RecordServerID], [CardNum]) VALUES (1, 1, 1)")
        db.Execute("INSERT INTO [OfflineChannel] ([ChannelID], [CardID], [RecordServerID], [ChannelNum], [Name]) VALUES (7, 1, 1, 3, 'Front desk')")
        Dim sLocation As String = "2f0c1b9e-4a6d-4c1e-9a57-0d6b8e1f3a21"
        db.Execute("INSERT INTO [OfflineLocation] ([LocationID], [DBFolderName], [ArchiveFolderName], [CardNum], [ChannelNum]) VALUES (@l, 'D:\', 'Record', 1, 3)", "@l", sLocation)
        db.Execute("INSERT INTO [OfflinePath] ([TF_Id], [Path]) VALUES (@l, 'D:\Record\SRV\card1channel3\')", "@l", sLocation)
        AddCall(db, CALL_A, "a", "17", "09121234567", "", 103020, 60)
        AddCall(db, CALL_B, "b", "17", "09121234567", "", 90000, 30)
        AddCall(db, CALL_C, "c", "32", "", "02188776655", 103100, 40)
        Dim sFolder As String = Path.Combine(m_sShareRoot, "ARCH", "D$", "Record", "SRV", "card1channel3")
        Directory.CreateDirectory(sFolder)
        For Each sFile As String In {"a", "b", "c"}
            File.WriteAllBytes(Path.Combine(sFolder, sFile & ".WAV"), New Byte(1599) {})
        Next
        MSIAuthentication.clsAuthentication.ShareRoot = m_sShareRoot
    End Sub

    ''' <summary>Takes the recordings away again.</summary>
    Public Sub RemoveRecordings()
        Try
            Directory.Delete(m_sShareRoot, True)
        Catch ex As IOException
        End Try
    End Sub

    Private Sub AddCall(ByVal db As clsSqlFixture, ByVal sCallId As String, ByVal sFile As String, ByVal sCallType As String, ByVal sCid As String, ByVal sNumber As String, ByVal iTime As Integer, ByVal iDuration As Integer)
        db.Execute("INSERT INTO [OfflineCallInfo] ([CallID], [Played], [CallerID], [CallerIDType], [CallType], [CallNumbers], [Duration], [RingCount], [StartSaveMode], [EndSaveMode], " &
                   "[StartSaveDataGregorian], [StartSaveDatePersian], [StartSaveTime], [FileName], [SaveType], [WeekDay], [IsDeleted], [IsFax], [LocationID], [CardID], [ChannelID], [RecordServerID]) " &
                   "VALUES (@id, 0, @cid, 1, @type, @num, @dur, 2, 1, 2, 20250101, 14031012, @time, @file, 2, 4, 0, 0, '2f0c1b9e-4a6d-4c1e-9a57-0d6b8e1f3a21', 1, 7, 1)",
                   "@id", sCallId, "@cid", sCid, "@type", sCallType, "@num", sNumber, "@dur", iDuration, "@time", iTime, "@file", sFile)
    End Sub

    ''' <summary>A member the form keeps to itself (a menu item, a dialog).</summary>
    Public Function Member(Of T)(ByVal o As Object, ByVal sName As String) As T
        Return CType(o.GetType().GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o), T)
    End Function
End Module

''' <summary>
''' Answers the message boxes and common dialogs that the code opens with the given answers in turn (No once they run
''' out), and keeps count.
''' </summary>
Public Class clsAnswerer
    Implements IDisposable

    Public m_iAsked As Integer
    Private ReadOnly m_Answers As Queue(Of DialogResult)
    Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 100}

    Public Sub New(ByVal ParamArray arrAnswers() As DialogResult)
        m_Answers = New Queue(Of DialogResult)(arrAnswers)
        m_Timer.Start()
    End Sub

    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            Dim outer As Type = f.GetType().DeclaringType
            If f.Modal AndAlso (outer Is GetType(MessageBox) OrElse outer Is GetType(CommonDialog)) Then
                m_iAsked += 1
                f.DialogResult = If(m_Answers.Count > 0, m_Answers.Dequeue(), DialogResult.No)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub
End Class
