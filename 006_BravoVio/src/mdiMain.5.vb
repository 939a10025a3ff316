' Main MDI window that shows unread work messages for the current user and opens child forms from
' menu and toolbar clicks. Show_Msg queries unseen work rows addressed to iUserId, writes them
' into the grid and label of m_frmMsg, and marks each row seen so the next check skips it. Most
' menu handlers check personnel access first, then create a form from another library, make this
' window its MDI parent and show it. Some handlers also rebuild the title bar from sSysName,
' sUserName, sActiveForm and sDate, but only while Timer1 is off. All of them share the
' module-level sConnect, iUserId, sUserAccess and sUserPasswordDll. The constructor must create
' m_frmAlarm and m_frmMsg before Show_Msg runs, because Show_Msg uses both.
Partial Public Class mdiMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the ID lookup and the per-row seen updates in Show_Msg.
    ''' </summary>
    Private General As New BravoVioClass.clsGenaral
    Private m_ChildFormNumber As Integer = 0
    Public Sub Show_Msg()
        ' Declared before the Try so Finally can close the reader; it stays Nothing if execution
        ' never reaches ExecuteReader.
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim SQLConnect As New SqlClient.SqlConnection
        Try
            Dim chSel As String
            chSel = ""
            SQLConnect = New SqlClient.SqlConnection(sConnect)
            ' If the open fails, the method returns quietly without logging; the outer Finally
            ' still closes the connection.
            Try
                If SQLConnect.State = ConnectionState.Closed Then
                    SQLConnect.Open()
                End If
            Catch ex As Exception
                Exit Sub
            End Try
            Dim sCommand As SqlClient.SqlCommand
            ' A Tag of 1 on the alarm form is reset to 0 and the form is closed before new
            ' messages are looked up.
            If m_frmAlarm.Tag = 1 Then
                m_frmAlarm.Tag = 0
                m_frmAlarm.Close()
            End If
            ' Selects IDs of work rows sent to this user (iPId) by someone else that are neither
            ' seen nor deleted, newest first.
            chSel = "select iId as M1 from tblIMS_Work where iPId=" & iUserId &
                    " and iUserId<>" & iUserId & " and bSee=0 and bDelete=0 " &
                    "order by iId desc "
            Dim SqlRes As String

            ' The IDs come back as one string; the code treats "Z1" and "Error" as no result and
            ' then shows nothing.
            SqlRes = General.GeneralQuery_asM(iUserId, sConnect, chSel, -1)

            If SqlRes = "Z1" Or SqlRes = "Error" Then
            Else
                ' Converts the ID string into an IN list; for example "12~15~" becomes "12,15,,"
                ' here and "12,15" after the next line.
                SqlRes = Replace(SqlRes, "~", ",") & ","
                SqlRes = Replace(SqlRes, ",,", "")

                ' Joins the person table twice: C is the row's creator (iUserId) and C2 is the
                ' person in iCPId. M1 holds the creator's name, day and work date, M2 the
                ' description, M3 the alarm date, and M4 C2's name. Sorting by iRow descending
                ' inside each iId puts row 0 last in its group.
                chSel = "SELECT W.iId Id ,W.bSee,W.iRow iR ," &
                    "C.chName + ' ' + C.chPFName + ' ' + W.chDay + ' ' + " &
                 " W.chWorkDate  AS M1, " &
                 "W.chDes AS M2,W.chAlarmDate as M3 ,C2.chName + ' ' + C2.chPFName as M4 " &
                    " FROM  tblIMS_Work W INNER JOIN tblIMS_CompanyPerson C " &
                 "ON C.iId = W.iUserId " &
                "inner join tblIMS_CompanyPerson as C2 on C2.iId=W.iCPId" &
                    " where W.iId in(" & SqlRes & ")" &
                    " ORDER BY W.iId desc, W.iRow DESC"
                sCommand = New SqlClient.SqlCommand(chSel, SQLConnect)
                dr = sCommand.ExecuteReader

                Dim iRowId As Int32
                iRowId = 0
                ' m_frmMsg is created once in the constructor and reused, so rows and text pile up
                ' across calls.
                With m_frmMsg
                    If dr.HasRows = True Then
                        Dim M1, M2, M3, CM As String
                        CM = ""
                        ' Earlier label text is saved and added back after the loop, so new
                        ' messages appear above older ones.
                        Dim sTemp As String = .lblMsg.Text
                        .lblMsg.Text = ""
                        Do While dr.Read
                            iRowId = dr("Id")

                            M1 = dr("M1")
                            M2 = LTrim(RTrim(dr("M2")))
                            M3 = LTrim(RTrim(dr("M3")))
                            CM = LTrim(RTrim(dr("M4")))
                            ' Each grid row stores the ID and row number next to the text, the
                            ' same pair used by the seen update below.
                            .dgMsg.Rows.Add(New String() {iRowId, dr("iR"), M1, M2})
                            .lblMsg.Text = .lblMsg.Text & M1 & " : "
                            .lblMsg.Text = .lblMsg.Text & vbCrLf
                            .lblMsg.Text = .lblMsg.Text & M2
                            .lblMsg.Text = .lblMsg.Text & _
                                IIf(M3 <> "", "    تاریخ یادآوری : " & M3, "") & _
                                IIf(CM <> "", "  نام شرکت  : " & CM, "")
                            .lblMsg.Text = .lblMsg.Text & vbCrLf
                            CM = ""
                            ' Row 0 is the last row of each ID group because of the ORDER BY, so
                            ' the rule line closes each group of messages.
                            If dr("iR") = 0 Then
                                .lblMsg.Text = .lblMsg.Text & "______________________________________________________________" & vbCrLf
                            End If
                            ' Marks only this exact ID and row, and only for messages addressed to
                            ' the current user, so the first query will not return it again.
                            If Not dr("bSee") Then
                                General.ExecuteQuery(iUserId, sConnect, _
                                "Update tblIMS_Work set bSee=1 " & _
                                "Where iPId=" & iUserId & " and  iId=" & iRowId & " and iRow=" & dr("iR"))
                            End If
                        Loop
                        .lblMsg.Text = .lblMsg.Text & sTemp
                        ' Plays the system beep and then the Windows ding sound, but only if that
                        ' file exists.
                        System.Media.SystemSounds.Beep.Play()
                        If IO.File.Exists("c:\Windows\Media\ding.wav") Then My.Computer.Audio.Play("c:\Windows\Media\ding.wav")
                        .BringToFront()
                        ' A minimized message form is restored in place. Otherwise it is attached
                        ' to this window and shown.
                        If .WindowState = FormWindowState.Minimized Then
                            .WindowState = FormWindowState.Normal
                        Else
                            .MdiParent = Me
                            .Show()
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            ' Errors are logged with the window title plus the method name as the location, and
            ' are not shown to the user.
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\Show_Msg", "", "", 7, 0, ex.Message, True, 0)
        Finally
            ' Runs on every path, including the early exit after a failed open, so the reader and
            ' connection are always released.
            If dr IsNot Nothing Then dr.Close()
            SQLConnect.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Pauses Timer2 while the window is minimized and resumes it on restore. Nothing happens when
    ''' iFarsiDate is 0.
    ''' </summary>
    Private Sub mdiMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If iFarsiDate = 0 Then Exit Sub
        Select Case Me.WindowState
            Case FormWindowState.Minimized
                Timer2.Enabled = False
            Case FormWindowState.Maximized, FormWindowState.Normal
                ' Runs one tick right away so the display is current before the timer's next
                ' interval.
                Call Timer2_Tick(sender, e)
                Timer2.Enabled = True
        End Select

    End Sub

    ''' <summary>
    ''' Handles both the toolbar button and the menu item. If the access check fails, the handler
    ''' leaves without opening anything.
    ''' </summary>
    Private Sub toolCartabl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCartabl.Click, toolCartabl.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "frmCartabl", "معرفی کارتابل ها") Then Exit Sub
            chActiveForm = "    *******           تنظیم کارتابل        ******              "
            ' sActiveForm changes only while the toolbar menu item is checked. Otherwise the title
            ' keeps its previous form label.
            If Me.ToolBarToolStripMenuItem.Checked Then sActiveForm = chActiveForm
            If Not Timer1.Enabled Then
                ' The title is rebuilt here only while Timer1 is off.
                Me.Text = sSysName & sUserName & sActiveForm & sDate
            End If


            Dim frm As New Norvivex3CartableDef.frmCartabl(sConnect, iUserId, sUserAccess)
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub btnSoundMsg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSoundMsg.Click
        ' Starts calc.exe from the application's startup folder, not from the system path.
        Call Process.Start(IO.Path.Combine(Application.StartupPath, "calc.exe"))
    End Sub


    ''' <summary>
    ''' Unlike the sibling handlers, this one logs errors through bug.Save instead of showing a
    ''' message box.
    ''' </summary>
    Private Sub toolCalendar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCalendar.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "frmCalendar", "مناسبت های سال") Then Exit Sub
            chActiveForm = "    *******           مناسبت های سال        ******              "
            If Me.ToolBarToolStripMenuItem.Checked Then sActiveForm = chActiveForm
            If Not Timer1.Enabled Then
                Me.Text = sSysName & sUserName & sActiveForm & sDate
            End If
            Dim frm As New Norvivex3Calendar.frmCalendar(sConnect, iUserId, sUserAccess)
            ' If the form was already disposed during construction, it is closed and not shown.
            If frm.IsDisposed Then frm.Close() : Exit Sub
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            bug.Save(iUserId, sConnect, My.User.Name, Me.Text & "\frmHoliday", "Sender:" & sender.ToString, "", 7, 0, ex.Message, True, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Passes sUserPasswordDll rather than sUserAccess, and leaves the title bar unchanged.
    ''' </summary>
    Private Sub toolStoreDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStoreDoc.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "StoreIOFacture", "سند انبار") Then Exit Sub
            Dim frm As New NordaVex.FormStoreFacture(sConnect, iUserId, sUserPasswordDll)
            If frm.IsDisposed Then frm.Close() : Exit Sub
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub toolSellFactore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStoreSellFactore.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "SellFacture", "فاکتور فروش") Then Exit Sub

            ' Opens the invoice form in Sell mode with two empty string arguments.
            Dim frm As New Norvivex3Factor.FormSellFacture(sConnect, iUserId, sUserPasswordDll, "", "", Norvivex3Factor.FormSellFacture.EFactureType.Sell)

            If frm.IsDisposed Then frm.Close() : Exit Sub
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub toolStoreAcount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStoreAcount.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "StoreAcount", "وضعیت حساب ها") Then Exit Sub
            Dim frm As New RenraLix.frmAccountMng(sConnect, iUserId, sUserPasswordDll)
            If frm.IsDisposed Then frm.Close() : Exit Sub
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub toolStoreProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStoreProduct.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "StoreProduct", "وضعیت محصولات") Then Exit Sub
            Dim frm As New DaldeVo.frmProductMng(sConnect, iUserId, sUserPasswordDll)
            If frm.IsDisposed Then frm.Close() : Exit Sub
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the site updater directly with no access check and does not open a child form from
    ''' here.
    ''' </summary>
    Private Sub toolNorvivexWebSiteUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolNorvivexWebSiteUpload.Click
        Try
            Dim WebSite As New Norvivex3WebSiteUpdater.clsNorvivex3WebSiteUpdater
            WebSite.Main(sConnect, iUserId, sUserPasswordDll)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ToolBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBase.Click

    End Sub

    Private Sub ToolSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolSystem.Click
    End Sub

    Private Sub ToolBase_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBase.DropDownClosed
    End Sub

    Private Sub ToolBase_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBase.DropDownOpened
    End Sub

    ''' <summary>
    ''' Logs a "Load" event through clsLogin after the access check passes and before the report
    ''' form is created.
    ''' </summary>
    Private Sub toolRepFinance1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRepFinance1.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "repFinance", "گزارش اسناد مالی") Then Exit Sub
            chActiveForm = "       *******         گزارش اسناد مالی        ******              "
            Dim objLogin As New BravoVioClass.clsLogin
            objLogin.Save(iUserId, sConnect, My.User.Name, "repFinance", "Load", "گزارش اسناد مالی")
            If Me.ToolBarToolStripMenuItem.Checked Then sActiveForm = chActiveForm

            If Not Timer1.Enabled Then
                Me.Text = sSysName & sUserName & sActiveForm & sDate
            End If


            Dim frm As New Norvivex4RepFinance1.repFinance(sConnect, iUserId, sUserAccess, "")
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same access key, title and load log as toolRepFinance1_Click, but opens the report
    ''' class from a different library.
    ''' </summary>
    Private Sub toolRepFinance2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRepFinance2.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "repFinance", "گزارش اسناد مالی") Then Exit Sub
            chActiveForm = "       *******         گزارش اسناد مالی        ******              "
            Dim objLogin As New BravoVioClass.clsLogin
            objLogin.Save(iUserId, sConnect, My.User.Name, "repFinance", "Load", "گزارش اسناد مالی")
            If Me.ToolBarToolStripMenuItem.Checked Then sActiveForm = chActiveForm

            If Not Timer1.Enabled Then
                Me.Text = sSysName & sUserName & sActiveForm & sDate
            End If


            Dim frm As New Norvivex4RepFinance2.repFinance(sConnect, iUserId, sUserAccess, "")
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the invoice-comments form after its access check. The title bar is not updated.
    ''' </summary>
    Private Sub تعریفتوضیحاتفاکتورهاToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles تعریفتوضیحاتفاکتورهاToolStripMenuItem.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "frmDynamicComments", "تعریف توضیحات فاکتورها") Then Exit Sub
            Dim frm As New Norvivex3DynamicComments.FormDynamicComments(sConnect, iUserId, sUserPasswordDll)
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same access-check-then-open pattern as the other store handlers, without the IsDisposed
    ''' check.
    ''' </summary>
    Private Sub انواعاسنادانبارToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles انواعاسنادانبارToolStripMenuItem.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "StoreIOTypes", "انواع اسناد انبار") Then Exit Sub
            Dim frm As New GarveRen.FormStoreIOTypes(sConnect, iUserId, sUserPasswordDll)

            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The helper forms are built once here. Show_Msg reuses m_frmAlarm and m_frmMsg instead of
    ''' creating new ones.
    ''' </summary>
    Sub New()
        InitializeComponent()
        m_frmAlarm = New frmAlarm()
        m_frmAbout = New frmAbout
        m_frmMsg = New frmMsg
        m_frmIcon = New frmIcon
    End Sub
    Private Sub NorvivexProjectManagerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Hands this window to the library along with the connection and user details. No access check
    ''' is made here.
    ''' </summary>
    Private Sub NorvivexFrameWorkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NorvivexFrameWorkToolStripMenuItem.Click
        Dim n As New Norvivex3FrameWorkUI.MainClass
        n.MainFunc(sConnect, iUserId, sUserPasswordDll, Me)
    End Sub

    ''' <summary>
    ''' Opens the clock settings form with only the connection string, without an access check.
    ''' </summary>
    Private Sub toolClockSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolClockSetting.Click
        Dim frm As frmClockSetting = New frmClockSetting(sConnect)
        frm.MdiParent = Me
        frm.Show()
    End Sub

    ''' <summary>
    ''' Passes the connection string and this window to the library's MainFunc.
    ''' </summary>
    Private Sub NorvivexPalizClockToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NorvivexPalizClockToolStripMenuItem.Click
        Dim NorvivexClock As New NorvivexPalizClock.clsMain
        NorvivexClock.MainFunc(sConnect, Me)
    End Sub
    Private Sub btnTorriNia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTorriNia.Click
        ' The tool folder is resolved from the current directory, not the startup path, and ends
        ' with a separator so file names can be appended.
        Dim chPath = IO.Path.Combine(System.Environment.CurrentDirectory, "TorriNia") + IO.Path.DirectorySeparatorChar
        Dim objConfig = New TorriNiaConfig.CXmlStruct.XmlConfigurationStruct
        If TorriNiaConfig.CXmlStruct.Read(chPath, objConfig) Then
            ' Only a configuration with exactly two connection entries gets both set to this
            ' session's connection string and saved. Any other count leaves the file as it is.
            If objConfig.ConnectionString.ListAdd.Count = 2 Then
                objConfig.ConnectionString.ListAdd(0).ConncetionString = sConnect
                objConfig.ConnectionString.ListAdd(1).ConncetionString = sConnect
                TorriNiaConfig.CXmlStruct.Write(chPath, objConfig)
            End If

        End If
        ' The executable starts even when reading the configuration failed.
        System.Diagnostics.Process.Start(chPath + "TorriNia.exe")
    End Sub

    ''' <summary>
    ''' Opens the serial-number history form after its access check, skipping it if the form was
    ''' already disposed.
    ''' </summary>
    Private Sub ReportSerialNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportSerialNumberToolStripMenuItem.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "StoreSerialNo", "جستجوی شماره سریال") Then Exit Sub

            Dim frm As New Norvivex3SerialNo.frmSNHistory(sConnect, iUserId, sUserPasswordDll)
            If frm.IsDisposed Then frm.Close() : Exit Sub
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the invoice history report after its access check. There is no IsDisposed check before
    ''' showing it.
    ''' </summary>
    Private Sub ReportFactorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportFactorsToolStripMenuItem.Click
        Try
            Dim objAccess As New BravoVioClass.clsPersonnelAccess
            If Not objAccess.Access(iUserId, sConnect, sUserAccess, "NorvivexFactorReport", "گزارش فاکتورها") Then Exit Sub
            Dim frm As New Norvivex3FactorReport.FormSellFactureHistoryReport(sConnect, iUserId, sUserPasswordDll)

            frm.mdiParent = Me
            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


End Class
