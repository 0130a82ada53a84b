''' <summary>
''' Fixed display labels for the link type reported by profiles: built-in, normal, linked or
''' disconnected, with one set for users and one for groups.
''' </summary>
Friend Module SharedResources
    'User strings
    Public Const strBuiltInUser As String = "Built-in User"
    Public Const strNormalUser As String = "Normal User"
    Public Const strLinkedUser As String = "Linked User"
    Public Const strDisconnectedUser As String = "Disconnected User"

    'Group strings
    Public Const strBuiltInGroup As String = "Built-in Group"
    Public Const strNormalGroup As String = "Normal Group"
    Public Const strLinkedGroup As String = "Linked Group"
    Public Const strDisconnectedGroup As String = "Disconnected Group"

End Module
