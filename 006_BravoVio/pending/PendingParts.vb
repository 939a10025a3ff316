' Declarations of the windows that 006's menus open in parts not yet in the build (see BravoVioPending.vbproj): the
' constructors and members mdiMain calls, each refusing with the part's name.

Friend Module mdlPending
    Friend Function NotYet(ByVal sPart As String) As Exception
        Return New NotSupportedException(sPart & " is not in the build yet.")
    End Function
End Module

Namespace GarveRen
    Public Class FormStoreIOTypes
        Inherits Form
        Public Sub New(ByVal connName As String, ByVal User As Integer, ByVal Pass As String)
            Throw NotYet("024 GarveRen")
        End Sub
    End Class
End Namespace

Namespace TFUITable
    Public Class clsInput
        Public Sub New(ByVal strTableId As String, Optional ByVal strWhere As String = "")
        End Sub
    End Class

    Public Class frmShowTable
        Inherits Form
        Public Sub New(ByVal strConnection As String, ByVal lstInput As List(Of clsInput))
            Throw NotYet("042 TFUITable")
        End Sub
    End Class
End Namespace

Namespace TorriNiaConfig
    Public Class CXmlStruct
        Public Class XmlConfigurationStruct
            Public ConnectionString As New ConnectionStrings
        End Class

        Public Class ConnectionStrings
            Public ListAdd As New List(Of Add)
        End Class

        Public Class Add
            Public ConncetionString As String
        End Class

        Public Shared Function Read(ByVal strPath As String, ByRef cfg As XmlConfigurationStruct) As Boolean
            Throw NotYet("039 TorriNia's TorriNiaConfig")
        End Function

        Public Shared Sub Write(ByVal strPath As String, ByVal cfg As XmlConfigurationStruct)
            Throw NotYet("039 TorriNia's TorriNiaConfig")
        End Sub
    End Class
End Namespace
