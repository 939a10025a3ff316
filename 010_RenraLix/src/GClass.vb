''' <summary>
''' Plain data classes and enums carry rows for users, account totals, factures, finance forms,
''' product stock, store checks, serial-number history and product history. They hold only public
''' fields with defaults and have no methods. The enums give each kind, action or direction a fixed
''' numeric value. The GVal module shares one database manager and one signed-in user across the
''' program.
''' </summary>
Public Class TUser
    Public bAdmin As Boolean = False
    Public strName As String = ""
    Public strUserName As String = ""
    Public strPassword As String = ""
    ''' <summary>
    ''' The -1 default sets an unfilled user apart from a real ID, while the name and password
    ''' strings start as "" and bAdmin starts as False.
    ''' </summary>
    Public iUserID As Integer = -1

End Class
Public Class TNeededTotalAccountItems
    Public lID As Long = 0
    Public strDate As String = ""
    Public lCompanyPersonID As Long = 0
    Public strCompanyPersonName As String = ""
    Public lQuarintine As Long = 0
    Public strQuarintine As String = ""
    Public lTotalAcount As Long = 0
End Class
Public Class TNeededFactureItems
    Public dFactureNO As Decimal = 0
    Public dID As Decimal = 0
    Public bIsPreFacture As Boolean = False
    Public bIsDone As Boolean = False
    Public lCPID As Long = 0
    Public dTotalPrice As Decimal = 0
    Public bIsDeleted As Boolean = False
    Public strDate As String = ""
End Class
''' <summary>
''' The values are fixed at 0, 1 and 2, so none is the highest value and not zero.
''' </summary>
Public Enum TFinanceType
    input = 0
    output = 1
    none = 2
End Enum
Public Class TNeededFinanceFormItems
    Public dFactureNO As Decimal = 0
    Public dID As Decimal = 0
    Public bIsDone As Boolean = False
    Public lCPID As Long = 0
    ''' <summary>
    ''' fType has no initializer, so it starts as input (0) until it is set.
    ''' </summary>
    Public fType As TFinanceType
    Public dTotalCash As Decimal = 0
    Public dTotalCheque As Decimal = 0
    Public dTotalTransfer As Decimal = 0
    Public bIsDeleted As Boolean = False
    Public strDate As String = ""
    Public strRelatedType As String = ""
    Public dRelatedID As Decimal = 0
End Class
''' <summary>
''' There is no member for 2, so casting 0 or 2 to this enum gives a value that matches no name.
''' </summary>
Public Enum TProductType
    componet = 1
    product = 3
End Enum
''' <summary>
''' Each action has an explicit number from 0 to 3, with pack as the default value of 0.
''' </summary>
Public Enum TAction
    pack = 0
    open = 1
    IO = 2
    produce = 3
End Enum
Public Class TNeededTotalProductItems
    Public lID As Long = 0
    Public iType As TProductType
    Public lStuffID As Long
    ''' <summary>
    ''' strStuffName and strComment have no initializer, so they start as Nothing rather than "",
    ''' unlike the string fields in the other classes.
    ''' </summary>
    Public strStuffName As String
    Public lCountOfWithoutPack As Long
    Public lCountOfPack As Long
    Public lCountOfTotalInPack As Long
    Public lTotalCount As Long
    Public strComment As String
    Public iAction As TAction
End Class
Public Class TNeededCheckStoreItems
    Public lID As Long = 0
    Public bIsDeleted As Boolean = False
    Public lUserID As Long = 0
    Public strUserName As String = ""
    Public lStuffID As Long = 0
    Public strStuffName As String = ""
    Public strCheckDate As String = ""
    Public iCountWithoutPack As Integer = 0
    Public iCountPack As Integer = 0
    Public iECountWithoutPack As Integer = 0
    Public iECountPack As Integer = 0
    Public strComment As String = ""
End Class
Public Enum TIOType
    Facture = 0
    IOForm = 1
    Packing = 2
    Produce = 3
End Enum
Public Class TNeededSNHistoryItems
    Public lID As Long = 0
    Public strDate As String = ""
    Public lFormNO As Long = 0
    Public lStuffID As Long = 0
    Public strStuffName As String = ""
    Public strSN As String = ""
    Public iIO As Integer = 0
    ''' <summary>
    ''' The type starts as Facture (0), while iIOTypeID starts at -1.
    ''' </summary>
    Public iIOType As TIOType = TIOType.Facture
    Public iIOTypeID As Integer = -1
    Public strComment As String = ""
    Public iStuffRetCount As Integer = 0
End Class
''' <summary>
''' The direction of a row of a product's history (022's frmProductHistory).
''' </summary>
Public Enum TStatus
    input = 0
    output = 1
    pack = 2
    open = 3
End Enum
''' <summary>
''' One row of a product's history: the document, its customer, type and number, the count moved.
''' </summary>
Public Class TNeededProductHistoryItem
    Public bIsPre As Boolean = False
    Public bIsDeleted As Boolean = False
    Public strDate As String = ""
    Public strCust As String = ""
    Public strTransactType As String = ""
    Public numberTransactType As String = ""
    Public strIOType As String = ""
    Public lCount As Long = 0
    ''' <summary>
    ''' Neither field has an initializer, so iAction starts as pack (0) and iStatus starts as input
    ''' (0).
    ''' </summary>
    Public iAction As TAction
    Public iStatus As TStatus
    Public exprPay As String = ""
    Public stuffRetCount As Boolean = False
End Class

Friend Module GVal
    ''' <summary>
    ''' This field is not created here and stays Nothing until it is assigned.
    ''' </summary>
    Public g_DatabaseMng As clsDatabaseManager
    ''' <summary>
    ''' The signed-in user, filled by clsDatabaseManager.CheckUser.
    ''' </summary>
    Public g_User As New TUser
End Module
