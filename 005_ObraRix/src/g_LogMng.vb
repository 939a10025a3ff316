' Writes log lines, each prefixed with the current time, to a stream writer and flushes after
' every line. A timer created in the constructor calls CheckLogName once a day, which closes the
' writer and reads a day number out of the stored log name. The log folder is the application's
' startup directory.
Option Explicit On
Imports System.Timers
Imports System.Threading
Imports System.Collections.ObjectModel
Imports Microsoft.VisualBasic.FileIO

Public Class g_LogMng
    Private tLogName As Threading.Timer
    Private m_strName As String 'Log Name
    Private m_strPath As String 'Log Path
    Private m_strFileName As String 'Log FileName 
    Private m_fileStream As IO.StreamWriter
    Private ByteArray(3000) As Byte

    Private Function GetTarget() As String
        Return (Application.StartupPath & "\")
    End Function

    Private Sub DeleteFile()
        Try
            Dim strFile(0) As String
            strFile(0) = "*.log"
            Dim Files As ReadOnlyCollection(Of String)
            ' Matches only *.log files directly in the log folder, not in subfolders.
            Files = My.Computer.FileSystem.GetFiles(m_strPath, SearchOption.SearchTopLevelOnly, strFile)

            Dim X As Integer

            For X = 0 To Files.Count - 1
                Try
                    ' The match is against the full path, folder included; the inner Try keeps one
                    ' failed delete from stopping the loop.
                    If Files(X).Contains("Store") Then My.Computer.FileSystem.DeleteFile(Files(X))
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub New()
        ' 86400000 ms is 24 hours, used as both the first delay and the repeat period.
        tLogName = New Threading.Timer(New Threading.TimerCallback(AddressOf CheckLogName), Nothing, 86400000, 86400000)
        m_strPath = GetTarget()
    End Sub
    Private Sub CheckLogName(ByVal state As Object)
        If m_fileStream Is Nothing OrElse m_strName Is Nothing Then Return
        m_fileStream.Close()
        Dim strName As String()
        ' For a name such as "a.b.7_x", the text before the first underscore is "a.b.7", and its
        ' third dot-separated piece, "7", is parsed as the day.
        strName = m_strName.Split("_"c)
        Dim strNameDay As String()
        strNameDay = strName(0).Split("."c)
        If Integer.Parse(strNameDay(2)) <> Now.Day Then

        End If
    End Sub

    Public Sub AddLog(ByVal str As String)
        str = Now.ToString & "   : " & str
        m_fileStream.WriteLine(str)
        ' Flushing after each line puts it on disk immediately rather than leaving it buffered.
        m_fileStream.Flush()
    End Sub
End Class
