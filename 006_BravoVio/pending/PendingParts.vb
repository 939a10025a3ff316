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
