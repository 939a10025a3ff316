''' <summary>
''' The console's main form, which the cards and the stream clients draw on and post to.
''' </summary>
Public Module mdlGlobals
    Public g_main As frmMain
End Module

''' <summary>
''' The states of the tree's objects. Each value is the index of its icon in frmMain.ImgRecorders.
''' </summary>
Public Enum enmTHWObjects
    Server
    ServerConnected
    ServerStopped
    CardOnline
    ChannelOnline
    Save
    Delete
    CardOffline
    Channel16
    Channel16Recording
    ChannelOffHookBigRecording
    ChannelOffHookBig
    ChannelOnHookBigRecording
    ChannelOnHookBig
    ChannelRingBigRecording
    ChannelRecording
    ChannelZeroRecording
    ChannelZero
    CardQuestion
    ChannelOffline
End Enum

''' <summary>
''' A channel's save mode as the recorders number it; the save-mode lists hold them in this order, then "none".
''' </summary>
Public Enum enmSaveMode
    SaveMode_DefHox
    SaveMode_Hook
    SaveMode_Hox
End Enum
