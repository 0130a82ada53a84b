''' <summary>
''' The general settings that are kept with a profile ID, such as the default group
''' (GetDefaultGroupID/SetDefaultGroupID).
''' </summary>
Public Enum enumGeneralID
    GI_DEFAULT_GROUP = 0
End Enum
