Imports Galtarix.FileNet.ConnectorInterface

''' <summary>
''' The connector's failures: a message, the item that caused it and details for the log. Each
''' subclass implements the matching ConnectorInterface contract that 058 checks.
''' </summary>
Public Class ConnectorException
    Inherits Exception
    Implements IConnectorException

    ''' <summary>
    ''' Set by the constructors and changeable later through OffendingItemName; it is "" after the
    ''' message-only constructor.
    ''' </summary>
    Private _offendingItemName As String
    Private _details As String

    ''' <summary>
    ''' Delegates to the three-argument constructor with "" for both extras, so Details and
    ''' OffendingItemName start as "" rather than Nothing.
    ''' </summary>
    Public Sub New(ByVal message As String)
        Me.New(message, "", "")
    End Sub

    ''' <summary>
    ''' Records no cause: InnerException stays Nothing.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message)
        _offendingItemName = offendingItemName
        _details = details
    End Sub

    ''' <summary>
    ''' Keeps the causing exception as InnerException, so ex.ToString() also prints the inner
    ''' exception's message and stack trace after this one's.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
        _offendingItemName = offendingItemName
        _details = details
    End Sub

    ''' <summary>
    ''' Settable after construction, so code that catches the exception can add details before it
    ''' rethrows or logs it.
    ''' </summary>
    Public Property Details As String Implements IConnectorException.Details
        Get
            Return _details
        End Get
        Set(ByVal value As String)
            _details = value
        End Set
    End Property

    ''' <summary>
    ''' Also settable, so a catcher can name the offending item when the thrower did not know it.
    ''' </summary>
    Public Property OffendingItemName As String Implements IConnectorException.OffendingItemName
        Get
            Return _offendingItemName
        End Get
        Set(ByVal value As String)
            _offendingItemName = value
        End Set
    End Property

    ''' <summary>
    ''' Overrides Exception.Message and fulfils the interface member in one declaration, returning
    ''' the base message unchanged.
    ''' </summary>
    Public Overrides ReadOnly Property Message As String Implements IConnectorException.Message
        Get
            Return MyBase.Message
        End Get
    End Property
End Class

''' <summary>
''' Parent of the six connection failures below. A Catch for ConnectException handles all six, so a
''' Catch for any one of them must come before it to be reached.
''' </summary>
Public Class ConnectException
    Inherits ConnectorException
    Implements IConnectException

    ''' <summary>
    ''' Like every subclass here, it only forwards its arguments and adds no state; all data lives
    ''' in ConnectorException.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    ''' <summary>
    ''' Pass the underlying exception here to keep it as InnerException.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Inherits ConnectException, so it also matches checks for IConnectException and
''' IConnectorException.
''' </summary>
Public Class AuthenticationException
    Inherits ConnectException
    Implements IAuthenticationException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' A connection failure; it is caught by handlers for ConnectException as well as by handlers for
''' its own type.
''' </summary>
Public Class WSE30MissingException
    Inherits ConnectException
    Implements IWSE30MissingException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' A connection failure, so it matches IConnectException checks too.
''' </summary>
Public Class UriException
    Inherits ConnectException
    Implements IUriException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' A connection failure: a test for IConnectException or a Catch for ConnectException also catches
''' it.
''' </summary>
Public Class ConnectionRejectedException
    Inherits ConnectException
    Implements IConnectionRejectedException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' A connection failure under ConnectException, like the five classes beside it.
''' </summary>
Public Class ServerNotFoundException
    Inherits ConnectException
    Implements IServerNotFoundException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' The last of the six ConnectException subclasses; it takes the same arguments as the others.
''' </summary>
Public Class ServiceNotFoundException
    Inherits ConnectException
    Implements IServiceNotFoundException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Parent of DuplicateDocumentException, so a Catch for ReleaseException also catches a duplicate
''' document unless a narrower Catch comes first.
''' </summary>
Public Class ReleaseException
    Inherits ConnectorException
    Implements IReleaseException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Derives directly from ConnectorException, so no check for IConnectException matches it.
''' </summary>
Public Class AccessDeniedException
    Inherits ConnectorException
    Implements IAccessDeniedException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Parent of the four value failures: FileNameTooLong, InvalidFolderName, InvalidTitle and
''' TitleTooLong.
''' </summary>
Public Class BadValueException
    Inherits ConnectorException
    Implements IBadValueException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Parent of InvalidIDValueException only.
''' </summary>
Public Class ConversionException
    Inherits ConnectorException
    Implements IConversionException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Separate from ObjectClassNotFoundException: both derive directly from ConnectorException, so a
''' check for one does not match the other.
''' </summary>
Public Class ClassNotFoundException
    Inherits ConnectorException
    Implements IClassNotFoundException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Derives from ReleaseException, so it satisfies IDuplicateDocumentException, IReleaseException
''' and IConnectorException.
''' </summary>
Public Class DuplicateDocumentException
    Inherits ReleaseException
    Implements IDuplicateDocumentException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' A BadValueException, caught together with the other three value failures by a handler for that
''' type.
''' </summary>
Public Class FileNameTooLongException
    Inherits BadValueException
    Implements IFileNameTooLongException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Derives directly from ConnectorException; checks for IObjectNotFoundException do not match it.
''' </summary>
Public Class FolderNotFoundException
    Inherits ConnectorException
    Implements IFolderNotFoundException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' One of the four BadValueException subclasses.
''' </summary>
Public Class InvalidFolderNameException
    Inherits BadValueException
    Implements IInvalidFolderNameException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Derives from ConversionException, so it matches IConversionException checks as well as its own.
''' </summary>
Public Class InvalidIDValueException
    Inherits ConversionException
    Implements IInvalidIDValueException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Shares BadValueException with TitleTooLongException, yet each matches only its own interface.
''' </summary>
Public Class InvalidTitleException
    Inherits BadValueException
    Implements IInvalidTitleException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Derives directly from ConnectorException; only a check for its own interface or for
''' IConnectorException matches it.
''' </summary>
Public Class MissingRequiredPropertyException
    Inherits ConnectorException
    Implements IMissingRequiredPropertyException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' The only subclass here that also offers a message-only constructor.
''' </summary>
Public Class NoAccessToObjectClassException
    Inherits ConnectorException
    Implements INoAccessToObjectClassException

    ''' <summary>
    ''' Uses the base message-only constructor, so Details and OffendingItemName start as "".
    ''' </summary>
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Separate from NoAccessToObjectClassException; neither derives from the other.
''' </summary>
Public Class NoAccessToObjectStoreException
    Inherits ConnectorException
    Implements INoAccessToObjectStoreException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Derives directly from ConnectorException and adds nothing beyond its type.
''' </summary>
Public Class NotUniqueException
    Inherits ConnectorException
    Implements INotUniqueException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Checks for IClassNotFoundException do not match it, since the two are siblings.
''' </summary>
Public Class ObjectClassNotFoundException
    Inherits ConnectorException
    Implements IObjectClassNotFoundException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Derives directly from ConnectorException; it matches neither IFolderNotFoundException nor
''' IObjectStoreNotFoundException checks.
''' </summary>
Public Class ObjectNotFoundException
    Inherits ConnectorException
    Implements IObjectNotFoundException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Derives directly from ConnectorException, not from a ConnectException family.
''' </summary>
Public Class ObjectStoreNotFoundException
    Inherits ConnectorException
    Implements IObjectStoreNotFoundException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' Derives directly from ConnectorException and forwards its arguments unchanged.
''' </summary>
Public Class PropertyNotFoundException
    Inherits ConnectorException
    Implements IPropertyNotFoundException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class

''' <summary>
''' The fourth BadValueException subclass; a handler for BadValueException catches it unless a Catch
''' for TitleTooLongException comes first.
''' </summary>
Public Class TitleTooLongException
    Inherits BadValueException
    Implements ITitleTooLongException

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class
