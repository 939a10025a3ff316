''' <summary>
''' Defines three unrelated enumerations: user security levels, a yes/no access value and access
''' modes. Each member carries a Description attribute, which code reading
''' System.ComponentModel.DescriptionAttribute can show as display text. Guest is 0, so it is the
''' value an unassigned enmSecurityUserLevel holds.
''' </summary>
Public Enum enmSecurityUserLevel
    <System.ComponentModel.Description("کاربر مهمان می‌باشد")>
    Guest = 0
    <System.ComponentModel.Description("کاربر محدود می‌باشد")>
    Limited = 1
    <System.ComponentModel.Description("کاربر ادمین می‌باشد")>
    Administrator = 2
    <System.ComponentModel.Description("کاربر سفارشی می‌باشد")>
    Custom = 3
End Enum

''' <summary>
''' DontAccess is 0, so it is the default for an unset field of this type, even though HasAccess is
''' listed first.
''' </summary>
Public Enum enmSecurityUserAccess
    <System.ComponentModel.Description("دسترسی دارد")>
    HasAccess = 1
    <System.ComponentModel.Description("دسترسی ندارد")>
    DontAccess = 0
End Enum

''' <summary>
''' The values are powers of ten rather than bit positions. The largest, RLStatus at 1000000000,
''' still fits the default Integer underlying type.
''' </summary>
Public Enum enmSecurityAccessMod
    <System.ComponentModel.Description("Read")>
    Read = 1
    <System.ComponentModel.Description("Write")>
    Write = 10
    <System.ComponentModel.Description("Delete")>
    [Delete] = 100
    <System.ComponentModel.Description("Play")>
    Play = 1000
    <System.ComponentModel.Description("DeleteUser")>
    DelUser = 10000
    <System.ComponentModel.Description("CreateUser")>
    CreateUser = 100000
    <System.ComponentModel.Description("OnLine Play")>
    OnlinePlay = 10000000
    <System.ComponentModel.Description("Access To Setting")>
    Setting = 10000000
    <System.ComponentModel.Description("Access To Search")>
    Search = 1000000
    <System.ComponentModel.Description("Access To Real Link Status")>
    RLStatus = 1000000000
End Enum
