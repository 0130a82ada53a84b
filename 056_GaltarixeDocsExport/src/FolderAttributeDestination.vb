''' <summary>
''' Adds nothing to its base; the untyped Deserialize selects it by its class name alone.
''' </summary>
Public Class FolderAttributeDestination
    Inherits ProfileAttributeDestination

End Class
