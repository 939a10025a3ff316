''' <summary>
''' Starts the module. After the licence check passes, it copies the caller's connection and login
''' details into global session values, looks up the user's full name and opens the main MDI window.
''' It also re-raises the main window's contact-records event as a shared event of its own.
''' </summary>
Public Class clsMain
    Public Shared WithEvents g_mdi As mdiMain
    Public Sub Main(ByVal _strConnection As String, _
            ByVal _iUserId As Integer, _
            ByVal _strUsername As String, _
            ByVal _strServerName As String, _
            ByVal _strPassword As String)
        ' When the check fails, nothing is set and no window opens.
        If TFLicenceGeneralTools.clsCheck.CheckIMS1(_strConnection, True) = True Then
            iUserId = _iUserId
            sConnect = _strConnection
            Dim cls As New BravoVioClass.clsGenaral
            ' The query returns the name and family name joined by one space, and the user's id is
            ' used as the person id.
            Dim sFullName As String = cls.GeneralQuery_asM(iUserId, sConnect, "select chName + ' ' + chPFName M from tblIMS_CompanyPerson where iId=" & iUserId)
            chUserName = sFullName
            sUserName = _strUsername
            sLatinUserName = _strUsername
            sServerName = _strServerName
            sUserPasswordDll = _strPassword
            chVersion = "13930415"
            ' Any exception while creating or showing the main window is shown in a message.
            Try
                g_mdi = New mdiMain
                g_mdi.Show()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    Public Shared Event m_evtShowContactRecords(strWhere As String)
    Private Shared Sub ShowContacReords(strWhere As String) Handles g_mdi.m_evtShowContactRecords
        ' Passes the filter text through unchanged to whoever handles the shared event.
        RaiseEvent m_evtShowContactRecords(strWhere)
    End Sub

End Class
