' NorvivexShowVerion.Version (missing from the first commit): the version a module shows in its caption. The suite
' numbers versions by their Persian date, as 006's chVersion "13930415": a module's version is the date its assembly
' was built.
Imports System.Globalization
Imports System.IO
Imports System.Reflection

Public Class Version
    ''' <summary>
    ''' The Persian build date (yyyymmdd) of the module sModule: the assembly of that name in the program's folder,
    ''' or the loaded assembly that holds the namespace sModule. "" when there is none.
    ''' </summary>
    Public Function VersionCaption(ByVal sModule As String) As String
        Dim sFile As String = ""
        For Each sExt As String In {".dll", ".exe"}
            If File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sModule & sExt)) Then sFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sModule & sExt)
        Next
        If sFile = "" Then
            For Each asm As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Try
                    If asm.GetName().Name = sModule OrElse asm.GetTypes().Any(Function(t) t.Namespace = sModule) Then sFile = asm.Location : Exit For
                Catch ex As Exception
                End Try
            Next
        End If
        If sFile = "" Then Return ""
        Dim d As DateTime = File.GetLastWriteTime(sFile)
        Dim pc As New PersianCalendar
        Return pc.GetYear(d).ToString("0000") & pc.GetMonth(d).ToString("00") & pc.GetDayOfMonth(d).ToString("00")
    End Function
End Class
