''' <summary>
''' Represent the IBackendElement information.
''' </summary>
Public Interface IBackendElement

    ''' <summary>
    ''' Gets or sets ID.
    ''' </summary>
    Property Id() As String

End Interface
