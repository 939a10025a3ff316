''' <summary>
''' Lists five connection states; an unassigned variable defaults to Connected, whose value is zero.
''' </summary>
Public Enum ConnectionStateType
    Connected
    DisConnected
    Errored
    Connecting
    UnKnown
End Enum
