''' <summary>
''' Exceptions implementing this supply Details, which Logger logs in place of Message.
''' </summary>
Public Interface ILoggableException
    ReadOnly Property Details As String
End Interface
