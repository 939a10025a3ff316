''' <summary>
''' Members take implicit Integer values in declaration order, from Connectiong at 0 to [Error] at
''' 7.
''' </summary>
Public Enum enmConnectionState
    Connectiong
    Connected
    DisConnected
    Autenticated
    Autenticating
    GetConnectionString
    NoConnectionString
    [Error]
End Enum
