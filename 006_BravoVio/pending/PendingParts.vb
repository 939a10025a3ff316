' Declarations of the windows that 006's menus open in parts not yet in the build (see BravoVioPending.vbproj): the
' constructors and members mdiMain calls, each refusing with the part's name.

Friend Module mdlPending
    Friend Function NotYet(ByVal sPart As String) As Exception
        Return New NotSupportedException(sPart & " is not in the build yet.")
    End Function
End Module

Namespace EvlaNix
    Public Class frmPersonnelStrap
        Inherits Form
        Public Sub New(ByVal ConnectionString As String, ByVal UserId As Integer, ByVal UserAccess As String)
            Throw NotYet("007 EvlaNix")
        End Sub
    End Class
End Namespace

Namespace RenraLix
    Public Class frmAccountMng
        Inherits Form
        Public Sub New(ByVal Connection As String, ByVal UserName As Integer, ByVal Password As String)
            Throw NotYet("010 RenraLix")
        End Sub
    End Class
End Namespace

Namespace CydeLin
    Public Class frmCompanyPerson
        Inherits Form
        Public Event m_evtShowCantactRecord(ByVal strWhere As String)
        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserPasswordDll As String)
            Throw NotYet("020 CydeLin")
        End Sub
    End Class
End Namespace

Namespace NordaVex
    Public Class FormStoreFacture
        Inherits Form
        Public Sub New(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String)
            Throw NotYet("021 NordaVex")
        End Sub
    End Class
End Namespace

Namespace DaldeVo
    Public Class frmProductMng
        Inherits Form
        Public Sub New(ByVal Connection As String, ByVal UserID As Integer, ByVal Password As String)
            Throw NotYet("022 DaldeVo")
        End Sub
    End Class
End Namespace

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
