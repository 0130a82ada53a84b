''' <summary>
''' Holds fixed English labels for four kinds of user account and the matching four kinds of group,
''' visible project-wide through a Friend module.
''' </summary>
Friend Module SharedResources

#Region "Login Dialog and other resources"
    ''' <summary>
    ''' Plain literals, not resource strings, so they are not localized.
    ''' </summary>
    Public Const strBuiltInUser As String = "Built-in User"
    Public Const strNormalUser As String = "Normal User"
    Public Const strLinkedUser As String = "Linked User"
    Public Const strDisconnectedUser As String = "Disconnected User"

    ''' <summary>
    ''' Group labels follow the same four-way order and wording as the user labels above.
    ''' </summary>
    Public Const strBuiltInGroup As String = "Built-in Group"
    Public Const strNormalGroup As String = "Normal Group"
    Public Const strLinkedGroup As String = "Linked Group"
    Public Const strDisconnectedGroup As String = "Disconnected Group"

#End Region

End Module
