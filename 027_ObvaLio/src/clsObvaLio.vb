''' <summary>
''' Loads one recorded call's details into a file-information form and hands that form to a host.
''' Init stores the connection string, user, security manager and logger in shared fields. It then
''' hides or removes whatever the user's permissions deny and parses a "callId|table|mode" query.
''' Next it reads the call row, joined with its path, card, server and channel, and fills the form's
''' labels, fax panel and contact tab. Main runs Init and then shows the form modally, while
''' ActiveShow brings a form forward without blocking. The form's comment-save and contact-update
''' events are raised again as this class's own events.
''' </summary>
Public Class clsObvaLio
    Public Event OnSaveCommand(ByVal sCallId As String, ByVal sComment As String)
    Public Event OnContactUpdate(ByVal sCallId As String, ByVal iId As Integer, ByVal chName As String)
    ''' <summary>
    ''' These fields are Shared, so an Init on any instance overwrites the user, call id, table and
    ''' archive server seen by every instance and by AddLog and GetFilePath.
    ''' </summary>
    Public Shared m_iUserId As Integer
    Public Shared m_sUserName As String
    Public Shared m_sTableName As String
    Public Shared m_sCallId As String
    ''' <summary>
    ''' Read from the general settings in Init. GetFilePath compares it with this machine's name to
    ''' decide whether a path needs rewriting.
    ''' </summary>
    Public Shared m_sArchiveServer As String
    Public Shared m_Sc As NorvivexSecurityManager.clsSecurityManager
    ''' <summary>
    ''' Stays Nothing if the log manager cannot be created, and AddLog checks for that before
    ''' writing.
    ''' </summary>
    Public Shared m_Logger As NorvivexClientLogMgr.clsMain.clsTextLogManager
    ''' <summary>
    ''' Declared WithEvents so the two Handles methods at the end follow whichever form instance is
    ''' assigned here, including one the getter recreates.
    ''' </summary>
    Private WithEvents m_fileinfo As frmFileInfo
    ''' <summary>
    ''' The getter makes a new form when none exists or the old one was disposed, for example after
    ''' a closed ShowDialog. Values set on the earlier instance are not carried over.
    ''' </summary>
    Public Property FileInfoForm() As frmFileInfo
        Get
            If ((m_fileinfo Is Nothing) OrElse (m_fileinfo.IsDisposed)) Then
                m_fileinfo = New frmFileInfo
            End If
            Return (m_fileinfo)
        End Get
        Set(ByVal Value As frmFileInfo)
            m_fileinfo = Value
        End Set
    End Property

    ''' <summary>
    ''' Goes through FileInfoForm, so reading it can also trigger the lazy creation of the form.
    ''' </summary>
    Private Property ContactInfoForm() As AddPhoneBookUC
        Get

            Return (FileInfoForm.AddPhoneBookUC1)
        End Get
        Set(ByVal Value As AddPhoneBookUC)
            FileInfoForm.AddPhoneBookUC1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Init must run first because it fills the form. ShowDialog then blocks until the user closes
    ''' it.
    ''' </summary>
    Public Sub Main(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sQuery As String)  'entry point
        Init(sConnectionString, iUserId, sPassword, sQuery)
        FileInfoForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Non-modal counterpart of Main: shows the form, restores it if minimized and brings it to the
    ''' front. If the form was disposed, the getter supplies a fresh, unfilled one.
    ''' </summary>
    Public Sub ActiveShow()
        FileInfoForm.Show()
        FileInfoForm.WindowState = FormWindowState.Normal
        FileInfoForm.Activate()
    End Sub
    ''' <summary>
    ''' Returns the text after the last 'n' in the caller-id string, for example "12n345" gives
    ''' "345". Uppercase 'N' is searched only when no lowercase 'n' exists. With neither letter, or
    ''' on any exception, the input comes back unchanged.
    ''' </summary>
    Private Function GetFSK(ByVal fskCID As String) As String
        Try
            Dim nLast As Integer = -1
            Dim NLower As Integer = -1
            If fskCID.Contains("n") Then
                nLast = fskCID.LastIndexOf("n")
            ElseIf fskCID.Contains("N") Then
                NLower = fskCID.LastIndexOf("N")
            End If

            ' Only one of the two indexes is ever set, so they differ exactly when a letter was
            ' found, and Max picks that found index. A trailing letter gives an empty result,
            ' because Substring at the string length returns "".
            If (nLast <> NLower) Then
                nLast = Math.Max(nLast, NLower)
                Dim s As String = fskCID.Substring(nLast + 1)
                Return s
            End If

        Catch ex As Exception
        End Try
        Return fskCID
    End Function
    Public Sub Init(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal sQuery As String)  'entry point
        ' Runs before the permission checks below, which remove tabs from the refreshed set.
        FileInfoForm.RefreshTabs()
        ' The shared connection string is set before the security manager is created and InitUsers
        ' runs.
        NorvivexSecurityManager.clsSQLConnection.sConnectionString = sConnectionString
        m_iUserId = iUserId
        m_Sc = New NorvivexSecurityManager.clsSecurityManager
        m_Sc.InitUsers(iUserId)
        m_sUserName = m_Sc.sUserName
        ' A failure to create the logger is ignored, so m_Logger keeps its previous value and
        ' AddLog stays silent.
        Try
            Dim oMainLog As New NorvivexClientLogMgr.clsMain
            Dim sPath As String = Application.StartupPath
            Dim sAssembly As String = Reflection.Assembly.GetExecutingAssembly.GetName.Name
            ' The log file sits in the startup folder and is named after the running assembly, for
            ' example an assembly "App" logs to "App.log".
            m_Logger = oMainLog.Main(sPath, sAssembly & ".log", Nothing, Nothing, Nothing)
        Catch ex As Exception
        End Try


        ' Each permission flag that is False hides or removes one part: comment editing, the
        ' contact tab, the contact edit button or the played-logs tab.
        If (m_Sc.m_UserInfo.bAccessToWRecordsList = False) Then
            FileInfoForm.btnCommentchange.Visible = False
            FileInfoForm.txtcComment.ReadOnly = True
        End If
        If (m_Sc.m_UserInfo.bAccessToRPhoneBook = False) Then
            FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbContactInfo)
        End If
        If (m_Sc.m_UserInfo.bAccessToWPhoneBook = False) Then
            FileInfoForm.AddPhoneBookUC1.btnEdit.Visible = False
        End If
        If (m_Sc.m_UserInfo.bAccessToPRecordsList = False) Then
            FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbPlayedLogs)
        End If
        Try
            ' For example "123|CallsArchive|ADD" sets call id "123", table "CallsArchive" and mode
            ' "ADD". A single part leaves the table as OfflineCallInfo.
            Dim sData() As String = sQuery.Split("|")
            m_sCallId = sData(0)
            If sData.Length < 2 Then
                m_sTableName = "OfflineCallInfo"
            Else
                m_sTableName = sData(1)
            End If


            If sData.Length > 2 Then
                ' "ADD" is matched case-insensitively, but "PLAY" and "CC" must be uppercase. A
                ' mode containing "ADD" wins over the others.
                If sData(2).ToUpper.Contains("ADD") Then
                    If (FileInfoForm.tcMain.TabPages.Contains(FileInfoForm.tbAdvanced)) Then
                        FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbAdvanced)
                    End If
                    If (FileInfoForm.tcMain.TabPages.Contains(FileInfoForm.tbFileInfo)) Then
                        FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbFileInfo)
                    End If
                    If (FileInfoForm.tcMain.TabPages.Contains(FileInfoForm.tbPlayedLogs)) Then
                        FileInfoForm.tcMain.TabPages.Remove(FileInfoForm.tbPlayedLogs)
                    End If
                    ' In ADD mode the contact lookup uses the call id, and the phone is read from
                    ' labels this Init has not yet filled from the row. Loading continues
                    ' afterwards, so the row is still read below.
                    UpdateContactInfo(m_sCallId, GetActivePhone())
                    FileInfoForm.tcMain.SelectedTab = FileInfoForm.tbContactInfo
                ElseIf sData(2).Contains("PLAY") Then
                    FileInfoForm.tcMain.SelectedTab = FileInfoForm.tbPlayedLogs
                ElseIf sData(2).Contains("CC") Then
                    ' A "CC" mode leaves Init here, before the archive server and call row are
                    ' read. The form then keeps only its permission and tab setup.
                    Return
                End If
            Else

            End If
        Catch ex As Exception
        End Try
        Dim oGSet As MSITelsaCoDBMng.clsGeneralSetting = New MSITelsaCoDBMng.clsGeneralSetting(sConnectionString)
        ' The archive server name is stored as a plain (unencrypted) general setting under this
        ' fixed key.
        m_sArchiveServer = oGSet.GetStrValue_WithoutEncription("5c8c059c-b815-4c0b-9fc2-8f2d67289dbb", 1)
        Try
            ' The table name is bracket-quoted by QuoteTableName, and single quotes in the call id
            ' are doubled. The Path column joins folder, file name and an extension picked by
            ' SaveType: 0 .BIN, 4 .tif, 5 .tls, 6 .MP3, otherwise .WAV. Because every join is
            ' inner, a call missing its path, card, server or channel returns no row.
            Dim sSql As String = "Select i.CallId as CallId,CallType,i.CallerIDType,i.Duration,i.StartSaveMode, i.EndSaveMode," & _
                                "ch.ChannelNum,ca.CardNum  ,i.RingCount, i.StartSaveDatePersian, i.StartSaveDataGregorian," & _
                                "i.StartSaveTime,i.WeekDay,i.SaveType  ,i.CallNumbers, i.CallerID,i.OfflineTone, i.OfflineCid,i.Comment," & _
                                "i.Mdc, i.PRISubscriber,i.CallCenterSubscriber,  p.[Path] +  i.[FileName] +  CASE i.SaveType " & _
                                "WHEN 0 THEN '.BIN'  " & _
                                " WHEN 4 THEN '.tif' " & _
                                "WHEN 5 THEN '.tls' " & _
                                "WHEN 6 THEN '.MP3'  ELSE '.WAV' END as Path , " & _
                                " i.IsFax,i.FaxID,i.PalsNumber,i.PhoneBookID, " & _
                                " ch.Name as ChannelName,rs.ServerName,i.PlayLock,i.IsProcessed,i.Refrence,i.CallCenterTone,i.CallCenterCid " & _
                                " From " & QuoteTableName(m_sTableName) & " i inner join OfflinePath p on i.LocationID = p.TF_Id" & _
                                " inner join offlineCard ca on ca.cardid = i.cardid" & _
                                " inner join OfflineRecordServers rs on rs.ServerId = i.RecordServerID" & _
                                " inner join OfflineChannel ch on ch.ChannelID = i.ChannelID" & _
                                " Where i.CallId = '" & Replace(m_sCallId, "'", "''") & "'"
            Dim dt As New DataTable
            Dim sErrMsg As String = ""
            ' FillDataTable returns False and puts the error text in sErrMsg, which is shown
            ' below.
            If MSISQL.clsGeneralTools.FillDataTable(sConnectionString, sSql, dt, sErrMsg, "") Then
                ' Only the first row is used.
                If dt.Rows.Count > 0 Then
                    FileInfoForm.lblservername.Text = CheckNull(dt.Rows(0)("ServerName"))
                    ' Columns assigned without CheckNull throw on DBNull. That jumps to the outer
                    ' Catch, which shows the message, leaving the labels after this point unset.
                    FileInfoForm.lblCallType.Text = dt.Rows(0)("CallType")
                    FileInfoForm.lblCardID.Text = CheckNull(dt.Rows(0)("CardNum"))
                    FileInfoForm.lblCallCenterSubscriber.Text = CheckNull(dt.Rows(0)("CallCenterSubscriber"))
                    FileInfoForm.lblChannelID.Text = CheckNull(dt.Rows(0)("ChannelNum"))
                    FileInfoForm.lblChannelName.Text = CheckNull(dt.Rows(0)("ChannelName"))
                    FileInfoForm.lblCid.Text = CheckNull(dt.Rows(0)("CallerID"))
                    FileInfoForm.lblCidType.Text = dt.Rows(0)("CallerIdType")
                    FileInfoForm.lblDialledNumber.Text = CheckNull(dt.Rows(0)("CallNumbers"))
                    ' Duration is in seconds, for example 3725 is shown as "01:02:05".
                    FileInfoForm.lblDuration.Text = GetFormatedDuration(dt.Rows(0)("Duration"))
                    FileInfoForm.lblEndSaveMode.Text = dt.Rows(0)("EndSaveMode")
                    ' Dates are stored as digit integers, for example 12345678 is shown as
                    ' "1234/56/78".
                    FileInfoForm.lblGSaveDate.Text = GetformatedDate(dt.Rows(0)("StartSaveDataGregorian"))
                    FileInfoForm.lblIsProcessed.Text = CheckNull(dt.Rows(0)("IsProcessed"))
                    FileInfoForm.lblPBXCall.Text = CheckNull(dt.Rows(0)("CallCenterTone"))
                    FileInfoForm.lblPBXCid.Text = CheckNull(dt.Rows(0)("CallCenterCid"))
                    FileInfoForm.lblPSaveDate.Text = GetformatedDate(dt.Rows(0)("StartSaveDatePersian"))
                    FileInfoForm.lblPulseNumber.Text = CheckNull(dt.Rows(0)("PalsNumber"))
                    FileInfoForm.lblRefrence.Text = CheckNull(dt.Rows(0)("Refrence"))
                    FileInfoForm.lblRingCount.Text = CheckNull(dt.Rows(0)("RingCount"))
                    FileInfoForm.lblSavePath.Text = dt.Rows(0)("Path").ToString
                    Try
                        ' If the stored file is missing, the code retries with the two folders
                        ' just above the file dropped. For example "D:\Rec\A\B\C\f.wav" splits
                        ' into six parts, the loop keeps parts 0 to 2, and the result is
                        ' "D:\Rec\A\f.wav". The shorter path is used only if that file exists.
                        If (My.Computer.FileSystem.FileExists(FileInfoForm.lblSavePath.Text) = False) Then
                            Dim sTemp() As String = FileInfoForm.lblSavePath.Text.Split("\")
                            Dim sDelimiter As String = ""
                            For i As Integer = 0 To sTemp.Length - 4
                                sDelimiter &= sTemp(i) & "\"
                            Next
                            sDelimiter &= IO.Path.GetFileName(FileInfoForm.lblSavePath.Text)
                            If (My.Computer.FileSystem.FileExists(sDelimiter)) Then
                                FileInfoForm.lblSavePath.Text = sDelimiter
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                    FileInfoForm.lblStartSavemode.Text = dt.Rows(0)("StartSaveMode")
                    FileInfoForm.lblSubscriber.Text = CheckNull(dt.Rows(0)("PRISubscriber"))
                    FileInfoForm.lblSWCall.Text = CheckNull(dt.Rows(0)("OfflineTone"))
                    FileInfoForm.lblSWCid.Text = CheckNull(dt.Rows(0)("OfflineCid"))
                    ' For example 93015 is padded to "093015" and shown as "09:30:15".
                    FileInfoForm.lblSaveTime.Text = GetFormatedTime(dt.Rows(0)("StartSaveTime"))
                    FileInfoForm.txtcComment.Text = CheckNull(dt.Rows(0)("Comment"))
                    FileInfoForm.lblFileFormat.Text = GetSaveType(CheckNull(dt.Rows(0)("SaveType")))
                    ' The comment button starts disabled after each load.
                    FileInfoForm.btnCommentchange.Enabled = False
                    ' bNotFax ends False only when IsFax equals 1 (a fax). DBNull (not checked yet)
                    ' or any other value leaves it True.
                    Dim bNotFax As Boolean = True
                    If Not IsDBNull(dt.Rows(0)("IsFax")) Then
                        If dt.Rows(0)("IsFax") = 1 Then
                            bNotFax = False
                        End If
                    End If
                    ' A call that is not a fax shows the "not fax" label and hides and disables
                    ' the fax controls. A fax shows them and loads its page details.
                    If (bNotFax = True) Then
                        FileInfoForm.lblNotFax.Visible = True
                        FileInfoForm.tblFaxPropeties.Visible = False
                        FileInfoForm.picFax.Visible = False
                        FileInfoForm.lblFaxProperties.Visible = False
                        FileInfoForm.pnlFax.Enabled = False
                    Else
                        FileInfoForm.lblNotFax.Visible = False
                        FileInfoForm.tblFaxPropeties.Visible = True
                        FileInfoForm.picFax.Visible = True
                        FileInfoForm.pnlFax.Enabled = True
                        FileInfoForm.lblFaxProperties.Visible = True
                        ' The fax's pages and description are kept in OfflineFax under the call's FaxID.
                        UpdateFaxInfo(CheckNull(dt.Rows(0)("FaxID")), FileInfoForm.lblSavePath.Text)
                    End If
                    ' PhoneBookID is passed as an Object so that DBNull reaches UpdateContactInfo,
                    ' which then prefills a phone from the labels filled above.
                    UpdateContactInfo(dt.Rows(0)("PhoneBookID"), GetActivePhone)

                    ' Refreshes the played-logs list for the loaded call.
                    FileInfoForm.UpdatePlayedlogs(True, True, "")
                Else
                    ' The query succeeded but returned no row for this call id.
                    MsgBox("اطلاعات مورد نظر صحیح نیست")
                End If
            Else
                MsgBox("Exception : " & sErrMsg)
            End If


        Catch ex As Exception
            ' Any exception during loading is shown as a message box. Labels filled before the
            ' failure keep their values.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the first non-empty number in this order: caller id, dialled number, switch caller id,
    ''' switch call, PBX caller id, PBX call. It returns "" when all six are empty.
    ''' </summary>
    Private Function GetActivePhone() As String
        Try
            If FileInfoForm.lblCid.Text.Length > 0 Then
                Return FileInfoForm.lblCid.Text
            End If
            If FileInfoForm.lblDialledNumber.Text.Length > 0 Then
                Return FileInfoForm.lblDialledNumber.Text
            End If
            If FileInfoForm.lblSWCid.Text.Length > 0 Then
                Return FileInfoForm.lblSWCid.Text
            End If
            If FileInfoForm.lblSWCall.Text.Length > 0 Then
                Return FileInfoForm.lblSWCall.Text
            End If

            If FileInfoForm.lblPBXCid.Text.Length > 0 Then
                Return FileInfoForm.lblPBXCid.Text
            End If
            If FileInfoForm.lblPBXCall.Text.Length > 0 Then
                Return FileInfoForm.lblPBXCall.Text
            End If
        Catch ex As Exception

        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Writes "[time]: message in source." plus a line break, tagged as an exception entry. It does
    ''' nothing when no logger exists, and it swallows logging errors.
    ''' </summary>
    Public Shared Sub AddLog(ByVal sLog As String, ByVal sSource As String)
        Try
            If Not m_Logger Is Nothing Then
                Dim sDate As String = Now.ToString
                m_Logger.AddLog("[" & sDate & "]: " & sLog & " in " & sSource & "." & vbCrLf, NorvivexClientLogMgr.clsMain.enmLogType.Exception)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Splits on every dot, strips brackets already present (turning "]]" back into "]"), then
    ''' escapes and re-wraps each part. For example "dbo.[My]]T]" becomes "[dbo].[My]]T]". Empty
    ''' parts stay empty, so "a..b" gives "[a]..[b]".
    ''' </summary>
    Private Function QuoteTableName(ByVal sName As String) As String
        Dim sParts() As String = sName.Split("."c)
        For i As Integer = 0 To sParts.Length - 1
            Dim sPart As String = sParts(i).Trim()
            If sPart.Length >= 2 AndAlso sPart.StartsWith("[") AndAlso sPart.EndsWith("]") Then
                sPart = sPart.Substring(1, sPart.Length - 2).Replace("]]", "]")
            End If
            If sPart.Length > 0 Then
                sParts(i) = "[" & sPart.Replace("]", "]]") & "]"
            Else
                sParts(i) = ""
            End If
        Next
        Return String.Join(".", sParts)
    End Function
    ''' <summary>
    ''' Turns Nothing and DBNull into "" and anything else into its ToString text.
    ''' </summary>
    Private Function CheckNull(ByVal obj As Object) As String
        If obj Is Nothing OrElse IsDBNull(obj) Then
            Return ""
        Else
            Return (obj.ToString)
        End If
    End Function
    ''' <summary>
    ''' An empty code gives "UnKnown", and a code that is not a number makes Short.Parse throw to
    ''' the caller. Numbers without a Case get the generic wave description.
    ''' </summary>
    Private Function GetSaveType(ByVal tp As String) As String
        If tp = "" Then
            Return "UnKnown"
        End If
        Dim Val As Short = Short.Parse(tp)
        Select Case Val
            Case 0
                Return "bin"
            Case 1
                Return "wav Alaw 8000HZ Mono "
            Case 2
                Return "wav Alaw 8000HZ Sterio"
            Case 3
                Return "'wav 24 48000HZ"
            Case 4
                Return "tif"
            Case 5
                Return "tls (NorvivexFormat)"
            Case 6
                Return "mp3"
            Case 7
                Return "wav 24 8000HZ"
            Case Else
                Return "wave alaw 8khz"
        End Select
    End Function
    ''' <summary>
    ''' Inserts "/" after the fourth and sixth digits. With seven or fewer digits the second Insert
    ''' runs past the end and throws, for example 12345 becomes "1234/5" and then fails, so the
    ''' plain number is returned.
    ''' </summary>
    Private Function GetformatedDate(ByVal iDate As Integer)
        Try
            Dim Date_ As String = iDate.ToString()
            Date_ = Date_.Insert(4, "/")
            Date_ = Date_.Insert(7, "/")
            Return Date_
        Catch ex As Exception
            Return iDate.ToString()
        End Try
    End Function
    ''' <summary>
    ''' Pads a single leading zero only when fewer than six digits are present. For example 5
    ''' becomes "05" and then "05:", the second Insert throws, and "5" is returned.
    ''' </summary>
    Private Function GetFormatedTime(ByVal iTime As Integer)
        Try
            Dim Time As String = iTime.ToString()
            If (Time.Length < 6) Then
                Time = "0" + Time
            End If
            Time = Time.Insert(2, ":")
            Time = Time.Insert(5, ":")
            Return Time
        Catch ex As Exception
            Return iTime.ToString()
        End Try
    End Function
    Private Function GetFormatedDuration(ByVal iDuration As Integer) As String
        Try
            ' A seconds value too large for TimeSpan throws, and the raw number is returned
            ' instead.
            Dim oTemp As New TimeSpan(0, 0, iDuration)
            Return oTemp.ToString
        Catch ex As Exception
            Return iDuration.ToString
        End Try
    End Function
    ''' <summary>
    ''' Replaces the last three characters with "tif", for example "x.wav" becomes "x.tif". A string
    ''' shorter than three characters throws, which UpdateFaxInfo catches.
    ''' </summary>
    Private Function GetTiffPath(ByVal s As String) As String
        s = s.Remove(s.Length - 3, 3)
        s &= "tif"
        Return s
    End Function
    ''' <summary>
    ''' Paths are returned unchanged when the archive server is this machine or "(LOCAL)", or when
    ''' no network is available. UNC and FTP paths are also returned as they are, and other paths
    ''' are rebuilt to point at the archive server.
    ''' </summary>
    Public Function GetFilePath(ByVal strPath As String) As String
        Try
            Dim sTmp, sTmp1 As String
            Dim arrStr() As String
            Dim i As Integer
            sTmp = UCase(Trim(My.Computer.Name))
            sTmp1 = UCase(Trim(m_sArchiveServer))
            If sTmp1 = sTmp Or sTmp1 = "(LOCAL)" Then
            Else
                If (My.Computer.Network.IsAvailable) Then
                    If strPath.StartsWith("\\") Or strPath.ToUpper.StartsWith("FTP:") Then
                        Return strPath
                    End If
                    arrStr = Split(strPath, "\")
                    strPath = ""
                    i = 1
                    ' Collects the middle folders. For "D:\Rec\a.tif" the parts are "D:", "Rec"
                    ' and "a.tif", the loop adds "Rec\", and i is then left at the last index, so
                    ' the file name is appended below.
                    For i = 1 To UBound(arrStr) - 1
                        strPath = strPath & arrStr(i) & "\"
                    Next i
                    If UBound(arrStr) > 1 Then
                        strPath = strPath & arrStr(i)
                    End If
                    strPath = "\\" & sTmp1 & "\" & arrStr(0).Substring(0, Str(0).Length - 1) & "$\" & strPath
                End If
            End If
        Catch ex As Exception
        End Try
        Return strPath
    End Function
    ''' <summary>
    ''' Looks up the fax by its id and stops when no record comes back, leaving the page and
    ''' description labels as they were. Errors while building the tiff path or filling the labels
    ''' are swallowed separately.
    ''' </summary>
    Private Sub UpdateFaxInfo(ByVal g As String, ByVal sPath As String)
        Dim ofaxinfos As New clsFax
        ofaxinfos = ofaxinfos.GetFaxInfo(g)
        If ofaxinfos Is Nothing Then
            Return
        End If
        Try
            sPath = GetTiffPath(sPath)
            sPath = GetFilePath(sPath)
            FileInfoForm.picFax.Visible = False
        Catch ex As Exception
        End Try
        Try
            FileInfoForm.lblPageNo.Text = ofaxinfos.nPageNo.ToString
            FileInfoForm.lblDescription.Text = ofaxinfos.sDescription
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clears every contact field and resets the combo tags to -1 first, so no data from a previous
    ''' call remains. btnEdit.Tag keeps the id, DBNull when none, and the button text becomes
    ''' "&amp;Edit it" only after a contact is loaded.
    ''' </summary>
    Private Sub UpdateContactInfo(ByVal iid As Object, ByVal sPhone As String)

        ContactInfoForm.txtchAddress.Text = ""
        ContactInfoForm.txtchE_Mail.Text = ""
        ContactInfoForm.txtchFax.Text = ""
        ContactInfoForm.txtchMobile.Text = ""
        ContactInfoForm.txtchName.Text = ""
        ContactInfoForm.txtchNote.Text = ""
        ContactInfoForm.txtchpfName.Text = ""
        ContactInfoForm.txtchPostalcode.Text = ""
        ContactInfoForm.txtchWebPage.Text = ""
        ContactInfoForm.txtt1.Text = ""
        ContactInfoForm.txtt2.Text = ""
        ContactInfoForm.txtt3.Text = ""
        ContactInfoForm.txtt4.Text = ""
        ContactInfoForm.txtt5.Text = ""
        ContactInfoForm.txtt6.Text = ""
        ContactInfoForm.txtt7.Text = ""
        ContactInfoForm.txtt8.Text = ""
        ContactInfoForm.txtt9.Text = ""
        ContactInfoForm.txtt10.Text = ""
        ContactInfoForm.lblProducer.Text = ""
        ContactInfoForm.lblDate.Text = ""
        ContactInfoForm.lblqInfo.Text = ""
        ContactInfoForm.btnEdit.Text = "&Add it"
        ContactInfoForm.cmbCompanyType.Text = ""
        ContactInfoForm.cmbCompanies.Text = ""
        ContactInfoForm.cmbJobGroup.Tag = -1
        ContactInfoForm.cmbJobTitle.Tag = -1
        ContactInfoForm.cmbCity.Tag = -1
        ContactInfoForm.btnEdit.Tag = iid
        ' A DBNull id means no phonebook link. In that case only the first phone box is prefilled,
        ' with the caller-id part that GetFSK takes from the active phone.
        If Not IsDBNull(iid) Then
            Dim oContact As New clsContact
            Try
                oContact = oContact.GetContatcInfo(iid)
            Catch ex As Exception
            End Try

            If Not oContact Is Nothing Then
                ContactInfoForm.txtchAddress.Text = oContact.chAddress
                ContactInfoForm.txtchE_Mail.Text = oContact.chE_Mail
                ContactInfoForm.txtchFax.Text = oContact.chFax
                ContactInfoForm.txtchMobile.Text = oContact.chMobile
                ContactInfoForm.txtchName.Text = oContact.chName
                ContactInfoForm.txtchNote.Text = oContact.chNote
                ContactInfoForm.txtchpfName.Text = oContact.chPFName
                ContactInfoForm.txtchPostalcode.Text = oContact.chPostalCode
                ContactInfoForm.txtchWebPage.Text = oContact.chWeb_Page
                Try
                    ' These four assignments share one Try, so an out-of-range company type index
                    ' skips setting the job group, job title and city tags.
                    ContactInfoForm.cmbCompanyType.SelectedIndex = oContact.iCType

                    ContactInfoForm.cmbJobGroup.Tag = oContact.iCJobGroupCd
                    ContactInfoForm.cmbJobTitle.Tag = oContact.iPJobTitleCd
                    ContactInfoForm.cmbCity.Tag = oContact.iCityCd
                Catch ex As Exception
                End Try

                ContactInfoForm.txtt1.Text = oContact.chTel1
                ContactInfoForm.txtt2.Text = oContact.chTel2
                ContactInfoForm.txtt3.Text = oContact.chTel3
                ContactInfoForm.txtt4.Text = oContact.chTel4
                ContactInfoForm.txtt5.Text = oContact.chTel5
                ContactInfoForm.txtt6.Text = oContact.chTel6
                ContactInfoForm.txtt7.Text = oContact.chTel7
                ContactInfoForm.txtt8.Text = oContact.chTel8
                ContactInfoForm.txtt9.Text = oContact.chTel9
                ContactInfoForm.txtt10.Text = oContact.chTel10
                ContactInfoForm.lblProducer.Text = oContact.sCauser
                Try
                    ' An eight-digit date string such as "12345678" is shown as "1234\56\78".
                    ' Shorter strings are shown as stored.
                    If oContact.iDate.Length > 7 Then
                        oContact.iDate = oContact.iDate.Insert(4, "\")
                        oContact.iDate = oContact.iDate.Insert(7, "\")
                    End If
                    ContactInfoForm.lblDate.Text = oContact.iDate
                Catch ex As Exception
                End Try
                ' The ownership line is built only when the quarantine owner text is non-empty,
                ' and it includes that period's start and end values.
                If oContact.sQurantine.Length > 0 Then
                    ContactInfoForm.lblqInfo.Text = "مالکیت مشتری توسط " & oContact.sQurantine & vbCrLf & "از تاریخ " & oContact.sStartQ & " تا تاریخ " & oContact.sEndQ

                End If
                ' bC False marks a person, whose company name is put in the companies box. True
                ' marks a company. The checked-changed handler is then called directly so the
                ' control's layout follows the chosen radio button.
                If Not oContact.bC Then
                    ContactInfoForm.rbPerson.Checked = True
                    ContactInfoForm.cmbCompanies.Text = oContact.Companyname

                Else
                    ContactInfoForm.rbCompany.Checked = True
                End If
                ContactInfoForm.rbPersonCheckedChanged()
                ContactInfoForm.btnEdit.Text = "&Edit it"
            End If
        Else
            FileInfoForm.AddPhoneBookUC1.txtt1.Text = GetFSK(sPhone)
        End If
    End Sub

    ''' <summary>
    ''' Passes the form's comment-save event on to this class's listeners unchanged.
    ''' </summary>
    Private Sub m_fileinfo_OnSaveComment(ByVal CallId As String, ByVal sComment As String) Handles m_fileinfo.OnSaveComment
        RaiseEvent OnSaveCommand(CallId, sComment)
    End Sub

    ''' <summary>
    ''' Passes the form's phonebook-update event on to this class's listeners unchanged.
    ''' </summary>
    Private Sub m_fileinfo_OnUpdated(ByVal sCallId As String, ByVal iPhoneBookId As Integer, ByVal schName As String) Handles m_fileinfo.OnUpdated
        RaiseEvent OnContactUpdate(sCallId, iPhoneBookId, schName)
    End Sub
End Class
