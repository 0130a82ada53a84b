''' <summary>
''' Severity levels; Log ranks them 0 to 3 for filtering.
''' </summary>
Public Enum LogType
    Debug
    Message
    [Error]
    Fatal
End Enum
