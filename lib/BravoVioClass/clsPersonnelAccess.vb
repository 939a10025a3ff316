' BravoVioClass.clsPersonnelAccess (missing from the first commit): the users' rights on the office forms. A right is a
' row of tblIMS_PersonnelAccess (user, form of tblIMS_Tables, level); a user's rights travel as one string
' "~chEFormName|iAccess~chEFormName|iAccess...", and the form name "bFullAccess" opens every form.
Imports System.Data.SqlClient

Public Class clsPersonnelAccess
    ''' <summary>
    ''' The user's rights as "~name|level" entries; "Error" when they cannot be read.
    ''' </summary>
    Public Function Search_ENameType(ByVal iUserId As Integer, ByVal sConnect As String) As String
        Try
            Dim s As String = ""
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim cmd As New SqlCommand("SELECT T.chEFormName, A.iAccess FROM tblIMS_PersonnelAccess A INNER JOIN tblIMS_Tables T ON T.iId = A.iFormId WHERE A.iUserId = @iUserId", cn)
                cmd.Parameters.AddWithValue("@iUserId", iUserId)
                Dim dr As SqlDataReader = cmd.ExecuteReader()
                While dr.Read()
                    s &= "~" & Trim(dr(0).ToString()) & "|" & If(dr.IsDBNull(1), "", dr(1).ToString())
                End While
            End Using
            Return s
        Catch ex As Exception
            Dim bug As New clsBug
            bug.Save(iUserId, sConnect, My.User.Name, "clsPersonnelAccess\Search_ENameType", "", "", 7, 0, ex.Message, True, 0)
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' True when sUserAccess holds full access or the form sFormKey; otherwise tells the user that the form
    ''' sTitle is closed to them and returns False.
    ''' </summary>
    Public Function Access(ByVal iUserId As Integer, ByVal sConnect As String, ByVal sUserAccess As String, ByVal sFormKey As String, ByVal sTitle As String) As Boolean
        If InStr(sUserAccess, "~bFullAccess|") <> 0 OrElse InStr(sUserAccess, "~" & sFormKey & "|") <> 0 Then Return True
        Dim msg As New clsConvertButton
        msg.ShowMessage(0, "شما به فرم " & Trim(sTitle) & " دسترسی ندارید.", Trim(sTitle), "تاًييد", "", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
        Return False
    End Function
End Class
