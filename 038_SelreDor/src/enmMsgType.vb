'---------------------------------------------------------------------------------------------------------------------
''' <summary>Message Type, Event, Report, Command</summary>
'---------------------------------------------------------------------------------------------------------------------
Public Enum enmMsgType
    Comment
    [Event]
    Report
    Command
    ''' <summary>
    ''' Unknown is last, so it is 4, while Comment through Command are 0 to 3.
    ''' </summary>
    Unknown
End Enum
