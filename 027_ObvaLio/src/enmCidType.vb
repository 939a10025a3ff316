''' <summary>
''' Numbers three kinds from 1, leaving zero with no named member.
''' </summary>
Public Enum enmCidType
    <System.ComponentModel.Description("DTMF")>
    DTMF = 1
    <System.ComponentModel.Description("FSK")>
    FSK = 2
    <System.ComponentModel.Description("Signalling")>
    Signalling = 3
End Enum
