' NorvivexClientLogMgr.clsMain (missing from the first commit): the client programs' text log, written from its
' callers (026, 027): Main opens a log file in the given folder and AddLog appends one dated line an entry.
Public Class clsMain
    Public Enum enmLogType
        Information
        Warning
        [Error]
        Exception
    End Enum

    ''' <summary>
    ''' The folder of the suite's programs, where their logs are kept.
    ''' </summary>
    Public Shared Function GetApplicationPath() As String
        Return IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>
    ''' The log of the file sFile in the folder sPath; the further arguments that callers pass are not used by a text log.
    ''' </summary>
    Public Function Main(ByVal sPath As String, ByVal sFile As String, ByVal ParamArray arrOptions() As Object) As clsTextLogManager
        Return New clsTextLogManager(IO.Path.Combine(sPath, sFile))
    End Function

    Public Class clsTextLogManager
        Private ReadOnly m_sFile As String

        Public Sub New(ByVal sFile As String)
            m_sFile = sFile
        End Sub

        Public Sub AddLog(ByVal sText As String, ByVal eType As enmLogType)
            SyncLock Me
                IO.File.AppendAllText(m_sFile, Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & eType.ToString & ": " & sText & Environment.NewLine)
            End SyncLock
        End Sub
    End Class
End Class

''' <summary>
''' The log management that 026's frmMapper imports; it uses none of its members.
''' </summary>
Public Class clsLogManagement
End Class
