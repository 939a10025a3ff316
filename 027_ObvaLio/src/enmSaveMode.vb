''' <summary>
''' Uses power-of-two values 1 through 32 and then 128, so each mode occupies its own bit and
''' several can be combined with Or. Zero names no mode.
''' </summary>
Public Enum enmSaveMode
    <System.ComponentModel.Description("Manually Save")>
    ManualSave = 1
    <System.ComponentModel.Description("Scheduling")>
    Scheduling = 2
    <System.ComponentModel.Description("Signalling")>
    Signalling = 4
    <System.ComponentModel.Description("Vox")>
    VOX = 8
    <System.ComponentModel.Description("Ring")>
    Ring = 16
    <System.ComponentModel.Description("Cid")>
    CID = 32
    <System.ComponentModel.Description("Unknown")>
    UNKNOWN = 128
End Enum
