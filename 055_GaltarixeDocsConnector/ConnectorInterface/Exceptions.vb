' The eDocs connector's exception contracts, implemented by 055's ConnectorException family.

Public Interface IConnectorException
    ''' <summary>
    ''' Details and OffendingItemName are settable so the code that raises the error can attach
    ''' context, while Message is read-only.
    ''' </summary>
    Property Details As String
    Property OffendingItemName As String
    ReadOnly Property Message As String
End Interface

''' <summary>
''' Groups the connect-time failures: IAuthenticationException and IUnmanageConnectedException
''' derive from it, so a test against IConnectException covers both.
''' </summary>
Public Interface IConnectException
    Inherits IConnectorException
End Interface

Public Interface IAuthenticationException
    Inherits IConnectException
End Interface

Public Interface IUnmanageConnectedException
    Inherits IConnectException
End Interface

''' <summary>
''' The remaining contracts derive directly from IConnectorException and are not IConnectException.
''' </summary>
Public Interface IFolderNotFoundException
    Inherits IConnectorException
End Interface

Public Interface IAccessDeniedException
    Inherits IConnectorException
End Interface

Public Interface IBadValueException
    Inherits IConnectorException
End Interface

Public Interface IProfileNotFoundException
    Inherits IConnectorException
End Interface

Public Interface IConversionException
    Inherits IConnectorException
End Interface

Public Interface IObjectStoreNotFoundException
    Inherits IConnectorException
End Interface

Public Interface IMissingRequiredPropertyException
    Inherits IConnectorException
End Interface

Public Interface INotUniqueException
    Inherits IConnectorException
End Interface

Public Interface IObjectNotFoundException
    Inherits IConnectorException
End Interface

Public Interface IPropertyNotFoundException
    Inherits IConnectorException
End Interface
