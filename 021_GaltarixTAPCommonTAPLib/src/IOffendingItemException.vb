''' <summary>
''' Adds the name and ID of the item that caused a loggable exception.
''' </summary>
Public Interface IOffendingItemException
    Inherits ILoggableException

    ReadOnly Property OffendingItemName As String
    ReadOnly Property OffendingItemID As String
End Interface
