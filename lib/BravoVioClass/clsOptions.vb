' BravoVioClass.clsOptions (missing from the first commit): the office system's options, table tblIMS_Options.
Imports System.Data.SqlClient

Public Class clsOptions
    ''' <summary>
    ''' The newest options row, its columns in table order joined by "|"; "Z1" when there is none, "Error" on failure.
    ''' </summary>
    Public Function Load(ByVal iUserId As Integer, ByVal sConnect As String) As String
        Try
            Using cn As New SqlConnection(sConnect)
                cn.Open()
                Dim dr As SqlDataReader = New SqlCommand("SELECT * FROM tblIMS_Options WHERE iId = (SELECT MAX(iId) FROM tblIMS_Options)", cn).ExecuteReader()
                If Not dr.Read() Then Return "Z1"
                Dim s(dr.FieldCount - 1) As String
                For i As Integer = 0 To dr.FieldCount - 1
                    s(i) = If(dr.IsDBNull(i), "", dr(i).ToString())
                Next
                Return String.Join("|", s)
            End Using
        Catch ex As Exception
            Dim bug As New clsBug
            bug.Save(iUserId, sConnect, My.User.Name, "clsOptions\Load", "", "", 7, 0, ex.Message, True, 0)
            Return "Error"
        End Try
    End Function
End Class
