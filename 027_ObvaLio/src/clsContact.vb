''' <summary>
''' Holds one contact's fields and moves them between the database and the rest of the program.
''' GetContatcInfo writes a tblIMS_CompanyPerson row, joined to the row named by its iuserId, onto
''' this same instance. It then adds either a company name or quarantine details, depending on iCId.
''' Save and update pass the current field values to clsCompanyPerson and treat a pipe-separated
''' reply whose first field is "Z" as success. Callers set the public fields first, and update also
''' needs iId to name the row to change.
''' </summary>
Public Class clsContact

    Public iUerId As Integer
    Public iId As Integer
    Public chName As String
    Public chPFName As String
    Public bC As Boolean
    Public iCJobGroupCd As Integer
    Public iCType As Integer
    Public iCityCd As Integer
    Public chFax As String
    Public chTel1 As String
    Public chTel2 As String
    Public chTel3 As String
    Public chTel4 As String
    Public chTel5 As String
    Public chTel6 As String
    Public chTel7 As String
    Public chTel8 As String
    Public chTel9 As String
    Public chTel10 As String
    Public chMobile As String
    Public chE_Mail As String
    Public chWeb_Page As String
    Public chPostalCode As String
    Public chAddress As String
    Public chNote As String
    Public iPJobTitleCd As Integer
    Public iCId As Integer
    Public bDelete As Boolean
    Public iDate As String
    ''' <summary>
    ''' These five start as empty text, so they stay empty when GetContatcInfo finds no company,
    ''' causer or quarantine row.
    ''' </summary>
    Public Companyname As String = ""
    Public sCauser As String = ""
    Public sQurantine As String = ""
    Public sStartQ As String = ""
    Public sEndQ As String = ""

    ''' <summary>
    ''' Returns Me, filled from the database, or Nothing when iId is 0, no connection opens, no row
    ''' matches or any query throws.
    ''' </summary>
    Public Function GetContatcInfo(ByVal iId As Integer) As clsContact

        If iId = 0 Then Return Nothing

        Dim Cp As clsContact = Nothing
        Dim dt As SqlClient.SqlDataReader = Nothing
        Dim CN As SqlClient.SqlConnection = Nothing
        Try
            Dim com As New SqlClient.SqlCommand
            Dim sql As New NorvivexSecurityManager.clsSQLConnection
            CN = sql.SimpleConnectToDB(CN)
            If CN Is Nothing Then Return Nothing

            com.Connection = CN
            ' The inner self-join on icp.iId = cp.iuserId means a contact whose iuserId matches no
            ' row returns no rows at all, so the method yields Nothing. The joined row's two names
            ' feed sCauser.
            com.CommandText = " SELECT cp.chTel1 as chTel1, cp.chTel2 as chTel2 , cp.chTel3 as chTel3 , cp.chTel3 as chTel3 , cp.chTel4 as chTel4 , cp.chTel5 as chTel5 , cp.chTel6 as chTel6 , cp.chTel7 as chTel7 , " & _
                              "cp.chTel8 as chTel8 , cp.chTel9 as chTel9 , cp.chTel10 as chTel10 , cp.chFax as chFax , cp.chMobile as chMobile ,  cp.chAddress as chAddress , cp.chE_Mail as chE_Mail , cp.chNote as chNote , " & _
                              "cp.chPostalCode as chPostalCode , cp.chWeb_Page as chWeb_Page , cp.iCType as iCType , cp.bC as bC ,  cp.iID as iID , cp.ChName as ChName , cp.ChPFName as ChPFName ,cp.iCid as iCid , cp.iDate as iDate , " & _
                              "cp.iCJobGroupCd as iCJobGroupCd , cp.iCityCd as iCityCd , cp.iPJobTitleCd as iPJobTitleCd , " & _
                              "icp.ChPFName as uChPFName , icp.ChName as uChName " & _
              " FROM dbo.tblIMS_CompanyPerson  cp inner join   dbo.tblIMS_CompanyPerson icp on  icp.iId = cp.iuserId  where cp.iId = " & iId.ToString
            dt = com.ExecuteReader

            If dt.HasRows Then
                dt.Read()
                ' Fields are written onto this instance, so the caller's object changes even if
                ' the return value is ignored. Only the first row is read.
                Cp = Me
                Cp.bDelete = False
                Cp.chAddress = dt("chAddress").ToString
                Cp.chE_Mail = dt("chE_Mail").ToString
                Cp.chFax = dt("chFax").ToString
                Cp.chMobile = dt("chMobile").ToString
                Cp.chName = dt("chName").ToString
                Cp.chNote = dt("chNote").ToString
                Cp.chPFName = dt("chPFName").ToString
                Cp.chPostalCode = dt("chPostalCode").ToString
                Cp.chTel1 = dt("chTel1").ToString
                Cp.chTel2 = dt("chTel2").ToString
                Cp.chTel3 = dt("chTel3").ToString
                Cp.chTel4 = dt("chTel4").ToString
                Cp.chTel5 = dt("chTel5").ToString
                Cp.chTel6 = dt("chTel6").ToString
                Cp.chTel7 = dt("chTel7").ToString
                Cp.chTel8 = dt("chTel8").ToString
                Cp.chTel9 = dt("chTel9").ToString
                Cp.chTel10 = dt("chTel10").ToString
                Cp.chWeb_Page = dt("chWeb_Page").ToString
                ' A NULL column reads as empty text or 0, so the contact still shows.
                Cp.iCId = If(IsDBNull(dt("iCId")), 0, dt("iCId"))
                Cp.bC = If(IsDBNull(dt("bC")), False, dt("bC"))
                Cp.iCType = If(IsDBNull(dt("iCType")), 0, dt("iCType"))
                ' These three codes use -1, not 0, for a NULL column.
                Cp.iCJobGroupCd = If(IsDBNull(dt("iCJobGroupCd")), -1, dt("iCJobGroupCd"))
                Cp.iCityCd = If(IsDBNull(dt("iCityCd")), -1, dt("iCityCd"))
                Cp.iPJobTitleCd = If(IsDBNull(dt("iPJobTitleCd")), -1, dt("iPJobTitleCd"))
                Cp.iDate = dt("iDate").ToString

                ' Joins first name and name with a space: first name "A" and name "B" give "A B",
                ' and a NULL first name gives just "B".
                Cp.sCauser = IIf(IsDBNull(dt("uchpfName")), "", dt("uchpfName") & " ") & dt("uchName")

                Cp.iId = dt("iId")
            End If
            ' The reader must be closed before com runs its next query, since a SqlConnection
            ' without multiple active result sets allows one open reader at a time.
            dt.Close()

            If Not Cp Is Nothing Then
                ' A positive iCId is read as the iId of another tblIMS_CompanyPerson row, whose
                ' chName becomes Companyname. Otherwise the contact's own iId is looked up in
                ' tblIMS_Quarantine.
                If Cp.iCId > 0 Then
                    com.CommandText = "Select chName From tblIMS_CompanyPerson Where iId = " & Cp.iCId.ToString
                    dt = com.ExecuteReader
                    If dt.HasRows Then
                        dt.Read()
                        Cp.Companyname = dt("chName").ToString
                    End If
                    dt.Close()
                Else
                    com.CommandText = "select cp.ChName as ChName , cp.chpfname as chpfname , q.iStartDatep as iStartDatep , q.iEndDatep as iEndDatep  " & _
                        " from tblIMS_Quarantine q  inner join tblIms_CompanyPerson cp   on cp.iid = q.ipid where q.iCPId = " & Cp.iId.ToString

                    dt = com.ExecuteReader()

                    If dt.HasRows Then
                        dt.Read()
                        ' Only the first quarantine row is used, and its person's name is
                        ' formatted the same way as sCauser.
                        Cp.sEndQ = dt("iEndDatep").ToString
                        Cp.sStartQ = dt("iStartDatep").ToString
                        Cp.sQurantine = IIf(IsDBNull(dt("chpfname")), "", dt("chpfname") & " ") & dt("chName")
                    End If
                    dt.Close()
                End If
            End If

        Catch ex As Exception
            ' On an error, the fields already copied onto Me are kept, but the caller gets
            ' Nothing.
            If Not (dt Is Nothing) AndAlso Not (dt.IsClosed) Then dt.Close()
            If Not (CN Is Nothing) Then CN.Close()
            Return Nothing
        End Try

        If Not (dt Is Nothing) AndAlso Not (dt.IsClosed) Then dt.Close()
        If Not (CN Is Nothing) Then CN.Close()

        Return Cp
    End Function

    Public Shared s_Con As SqlClient.SqlConnection
    ''' <summary>
    ''' Sends the fields with m_iUserId to clsCompanyPerson.Save. It returns the full reply on
    ''' success, "" for any other reply, or a fixed retry message if the call throws.
    ''' </summary>
    Public Function Save() As String
        Dim c As New clsCompanyPerson
        Try
            Dim sTmp As String = c.Save(m_iUserId, chName, chPFName, iCJobGroupCd, iCType, iCityCd, chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, iDate, chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, chTel8, chTel9, chTel10, bC, iCId, iPJobTitleCd)
            ' A reply with no "|" still splits into one element, so sTmps(0) is then the whole
            ' reply.
            Dim sTmps() As String = sTmp.Split("|")
            Select Case sTmps(0)
                Case "Z" ' Can Save Well
                    MsgBox("Successfully Added!")
                    Return sTmp
                Case Else
            End Select
            Return ""
        Catch ex As Exception
            GoTo EndBlock
        End Try

EndBlock:
        Return "Can not Add Now Retry again..."

    End Function

    ''' <summary>
    ''' Same flow as Save, but iId names the row. There is no Try, so an exception from
    ''' clsCompanyPerson.Update reaches the caller.
    ''' </summary>
    Public Function update() As String
        Dim c As New clsCompanyPerson
        Dim sTmp As String = c.Update(iId, m_iUserId, chName, chPFName, iCJobGroupCd, iCType, iCityCd, chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, _
                                      chNote, iDate, chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, chTel8, chTel9, chTel10, bC, iCId, _
                                        iPJobTitleCd)
        Dim sTmps() As String = sTmp.Split("|")
        Select Case sTmps(0)
            Case "Z" ' Can Save Well
                MsgBox("Successfully Updated!")
                Return sTmp
            Case Else
        End Select
        Return ""
    End Function

End Class
