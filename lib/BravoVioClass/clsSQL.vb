' BravoVioClass.clsSQL (missing from the first commit): the server's date, which every office form works by.
Imports System.Data.SqlClient
Imports System.Globalization

Public Class clsSQL
    ''' <summary>
    ''' The database server's date in the Persian calendar, "yyyy/mm/dd"; "Error" when the server cannot be asked.
    ''' </summary>
    Public Function SQLDateP(ByVal iUserId As Integer, ByVal sConnect As String) As String
        Try
            Dim d As DateTime
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim o As Object = New SqlCommand("SELECT GETDATE()", cn).ExecuteScalar()
                If TypeOf o Is DateTime Then d = o Else d = DateTime.Parse(o.ToString(), CultureInfo.InvariantCulture)
            End Using
            Dim pc As New PersianCalendar
            Return pc.GetYear(d).ToString("0000") & "/" & pc.GetMonth(d).ToString("00") & "/" & pc.GetDayOfMonth(d).ToString("00")
        Catch ex As Exception
            Dim bug As New clsBug
            bug.Save(iUserId, sConnect, My.User.Name, "clsSQL\SQLDateP", "", "SELECT GETDATE()", 7, 0, ex.Message, True, 0)
            Return "Error"
        End Try
    End Function
End Class
