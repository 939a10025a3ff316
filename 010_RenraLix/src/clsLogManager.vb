' Writes timestamped log lines and runs a daily timer that checks the log name; the log folder is
' the application startup folder with a trailing backslash.
Imports System.Threading
Imports System.IO

Public Class clsLogManager

    Private tLogName As Threading.Timer
    Private m_strName As String
    Private m_strPath As String
    Private m_strFileName As String
    Private m_fileStream As StreamWriter
    Private ByteArray(3000) As Byte

    Private Function GetTarget() As String
        Return Application.StartupPath() & "\"
    End Function

    Private Sub DeleteFile()
        Try
            Dim Filters As String() = {"*.log"}
            Dim files = My.Computer.FileSystem.GetFiles(m_strPath, FileIO.SearchOption.SearchTopLevelOnly, Filters)

            For i As Integer = 0 To files.Count - 1
                Try
                    ' Deletes top-level *.log files whose full path contains "Store"
                    ' (case-sensitive); an error on one file is ignored so the others are still
                    ' tried.
                    If files(i).Contains("Store") = True Then
                        My.Computer.FileSystem.DeleteFile(files(i))
                    End If
                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
        End Try
    End Sub

    Public Sub New()
        ' 86400000 ms is 24 hours, so the first check runs a day after construction and then
        ' daily, on a thread-pool thread.
        tLogName = New Threading.Timer(AddressOf CheckLogName, Nothing, 86400000, 86400000)
        m_strPath = GetTarget()
    End Sub

    Private Sub CheckLogName(ByVal state As Object)
        If m_fileStream Is Nothing OrElse m_strName Is Nothing Then Return
        m_fileStream.Close()
        Dim strNames As String() = m_strName.Split("_"c)
        ' The day number is the third dot-separated part of the name before its first underscore,
        ' e.g. a.b.17_x gives 17, which is compared with Now.Day.
        Dim SDate As String() = strNames(0).Split("."c)

        If Integer.Parse(SDate(2)) <> Now.Day Then
        End If
    End Sub

    Public Sub AddLog(ByVal str As String)
        str = Now.ToString + "   : " + str
        m_fileStream.WriteLine(str)
        ' Flushing after each line puts every entry on disk at once.
        m_fileStream.Flush()
    End Sub

End Class
