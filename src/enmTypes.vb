''' <summary>
''' Message kinds and link states, each with an Unknown member.
''' </summary>
Public Enum enmMsgType
    Comment
    [Event]
    Command
    Report
    Unknown
End Enum

Public Enum enmConnectionState
    Finding
    Connecting
    Connected
    DisConnected
    UnKnown
End Enum
