''' <summary>
''' Common contract for profile objects: naming, read-only and link flags, link type, key and
''' timeout.
''' </summary>
Public Interface IProfile
    Property Description() As String
    Property IsReadOnly() As Boolean
    Property Linked() As Boolean
    ReadOnly Property LinkType() As String
    Property Name() As String
    Property PrimaryKey() As Integer
    Property TimeOut() As Integer
End Interface
