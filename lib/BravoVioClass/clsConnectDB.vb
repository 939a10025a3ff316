' BravoVioClass.clsConnectDB (missing from the first commit): the open connection the office forms read through.
Imports System.Data.SqlClient

Public Class clsConnectDB
    ''' <summary>
    ''' Returns the connection already open: callers run their readers at once and close it themselves.
    ''' </summary>
    Public Function ConnectDB(ByVal sConnect As String) As SqlConnection
        Dim cn As New SqlConnection(sConnect)
        cn.Open()
        Return cn
    End Function
End Class
