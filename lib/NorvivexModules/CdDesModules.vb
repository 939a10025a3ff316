' The code/description lists (tblIMS_<key>: iCd, chDes), each an editable grid on the one shared form frm2.

Namespace Norvivex4GeneralCdDes
    ''' <summary>
    ''' The code/description list named by sKey (Inventory, CompanyUnit, CustLevel, PJobTitle, Project, DocType,
    ''' City, CJobGroup, Province, ProvinceCity, ...), table tblIMS_&lt;sKey&gt;.
    ''' </summary>
    Public Class frm2
        Inherits NorvivexModules.frmTableEditor

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String, ByVal sKey As String)
            MyBase.New(sConnect, iUserId, Caption(sKey), "tblIMS_" & sKey, "iCd", False, "iCd:کد,chDes:شرح", sUserAccess, "frm" & sKey)
            LoadTable()
        End Sub

        Private Shared Function Caption(ByVal sKey As String) As String
            Select Case sKey
                Case "Inventory" : Return "معرفي انبار"
                Case "CompanyUnit" : Return "معرفي واحدهای شرکت"
                Case "CustLevel" : Return "معرفی سطوح مشتریان"
                Case "PJobTitle" : Return "معرفي سمت ها"
                Case "Project" : Return "معرفي پروژه ها"
                Case "DocType" : Return "معرفي نوع اسناد"
                Case "City" : Return "معرفی شهر ها"
                Case "CJobGroup" : Return "معرفی گروه های شغلی شرکت ها"
                Case "Province" : Return "معرفی استان ها"
                Case "ProvinceCity" : Return "معرفی پیش شماره تلفن شهر ها"
                Case "Cartabl" : Return "معرفی کارتابل ها"
                Case "CompanyBuilding" : Return "معرفی ساختمان های شرکت"
            End Select
            Return sKey
        End Function
    End Class
End Namespace

Namespace Norvivex3CartableDef
    ''' <summary>
    ''' The cartables (office in-trays) that work items are filed under, table tblIMS_Cartabl.
    ''' </summary>
    Public Class frmCartabl
        Inherits Norvivex4GeneralCdDes.frm2

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            MyBase.New(sConnect, iUserId, sUserAccess, "Cartabl")
        End Sub
    End Class
End Namespace

Namespace Norvivex3BuildingDef
    ''' <summary>
    ''' The company's buildings, table tblIMS_CompanyBuilding.
    ''' </summary>
    Public Class frmBuildingDef
        Inherits Norvivex4GeneralCdDes.frm2

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            MyBase.New(sConnect, iUserId, sUserAccess, "CompanyBuilding")
        End Sub
    End Class
End Namespace
