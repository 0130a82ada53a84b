' The FileNet connector's exception contracts, implemented by 057's ConnectorException family; 058 tells failures apart by them.

Public Interface IConnectorException
    ''' <summary>
    ''' Free text kept for the log beside Message; ConnectorException stores whatever the thrower
    ''' passed, or "" when its message-only constructor was used.
    ''' </summary>
    Property Details As String
    ''' <summary>
    ''' The name of the item the failure concerns, as the thrower supplied it; it may be "".
    ''' </summary>
    Property OffendingItemName As String
    ''' <summary>
    ''' Read-only and named like Exception.Message, so an Exception subclass can satisfy it by
    ''' overriding that property, as ConnectorException does.
    ''' </summary>
    ReadOnly Property Message As String
End Interface

''' <summary>
''' Declares no members of its own; six interfaces derive from it, so a single test for
''' IConnectException matches every one of them.
''' </summary>
Public Interface IConnectException
    Inherits IConnectorException
End Interface

Public Interface IAuthenticationException
    Inherits IConnectException
End Interface

Public Interface IWSE30MissingException
    Inherits IConnectException
End Interface

Public Interface IUriException
    Inherits IConnectException
End Interface

Public Interface IConnectionRejectedException
    Inherits IConnectException
End Interface

Public Interface IServerNotFoundException
    Inherits IConnectException
End Interface

Public Interface IServiceNotFoundException
    Inherits IConnectException
End Interface

''' <summary>
''' IDuplicateDocumentException is its only sub-interface, so a test for IReleaseException also
''' matches a duplicate document.
''' </summary>
Public Interface IReleaseException
    Inherits IConnectorException
End Interface

Public Interface IAccessDeniedException
    Inherits IConnectorException
End Interface

''' <summary>
''' Parent of IFileNameTooLongException, IInvalidFolderNameException, IInvalidTitleException and
''' ITitleTooLongException; one test for it matches all four.
''' </summary>
Public Interface IBadValueException
    Inherits IConnectorException
End Interface

''' <summary>
''' IInvalidIDValueException derives from it, so a test for IConversionException also matches an
''' invalid id value.
''' </summary>
Public Interface IConversionException
    Inherits IConnectorException
End Interface

Public Interface IClassNotFoundException
    Inherits IConnectorException
End Interface

''' <summary>
''' Where both are handled differently, test for this before IReleaseException, because the broader
''' test matches it too.
''' </summary>
Public Interface IDuplicateDocumentException
    Inherits IReleaseException
End Interface

Public Interface IFileNameTooLongException
    Inherits IBadValueException
End Interface

Public Interface IFolderNotFoundException
    Inherits IConnectorException
End Interface

Public Interface IInvalidFolderNameException
    Inherits IBadValueException
End Interface

Public Interface IInvalidIDValueException
    Inherits IConversionException
End Interface

Public Interface IInvalidTitleException
    Inherits IBadValueException
End Interface

Public Interface IMissingRequiredPropertyException
    Inherits IConnectorException
End Interface

Public Interface INoAccessToObjectClassException
    Inherits IConnectorException
End Interface

Public Interface INoAccessToObjectStoreException
    Inherits IConnectorException
End Interface

Public Interface INotUniqueException
    Inherits IConnectorException
End Interface

Public Interface IObjectClassNotFoundException
    Inherits IConnectorException
End Interface

Public Interface IObjectNotFoundException
    Inherits IConnectorException
End Interface

Public Interface IObjectStoreNotFoundException
    Inherits IConnectorException
End Interface

Public Interface IPropertyNotFoundException
    Inherits IConnectorException
End Interface

Public Interface ITitleTooLongException
    Inherits IBadValueException
End Interface
