''' <summary>
''' Derives from ConnectException, so a handler for ConnectException or ConnectorException also
''' catches it.
''' </summary>
Public Class AuthenticationException
    Inherits ConnectException
    Implements ConnectorInterface.IAuthenticationException


    ''' <summary>
    ''' Visual Basic does not inherit constructors, so each subclass repeats both signatures and
    ''' forwards the arguments unchanged.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

End Class


''' <summary>
''' Base for AuthenticationException and UnmanageConnectedException only. The classes under
''' ReleaseException do not pass through here, even though ReleaseException implements the same
''' IConnectException interface.
''' </summary>
Public Class ConnectException
    Inherits ConnectorException
    Implements ConnectorInterface.IConnectException

    ' Methods

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

End Class

''' <summary>
''' Inherits ConnectorException directly while implementing IConnectException. A check on that
''' interface matches it, but a Catch on ConnectException does not.
''' </summary>
Public Class LockedException
    Inherits ConnectorException
    Implements ConnectorInterface.IConnectException

    ' Methods

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

End Class

''' <summary>
''' Shares the ConnectException branch with AuthenticationException. Its Catch block must come
''' before one for ConnectException, or that earlier handler takes it.
''' </summary>
Public Class UnmanageConnectedException
    Inherits ConnectException
    Implements ConnectorInterface.IUnmanageConnectedException


    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

End Class
''' <summary>
''' Root of every exception type in this file. It adds OffendingItemName and Details, while
''' Message comes unchanged from System.Exception.
''' </summary>
Public Class ConnectorException
    Inherits Exception
    Implements ConnectorInterface.IConnectorException 'custom exception class

    ''' <summary>
    ''' A copy of the constructor message, read only by Details.
    ''' </summary>
    Private _message As String

    'added to retain offending element name
    Private _offendingItemName As String = Nothing

    'added to retain offending element exception details
    Private _details As String = Nothing

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates and returns a new instance of the class as defined by 
    ''' the information in the specified exception.
    ''' </summary>
    ''' <param name="message">The message to be logged.</param>
    ''' <remarks>The message to include in the entry.</remarks>
    Sub New(ByVal message As String)
        ' Offending item and details become empty strings here, not Nothing.
        Call Me.New(message, "", "")
    End Sub

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates and returns a new instance of the class as defined by 
    ''' the information in the specified exception.
    ''' </summary>
    ''' <param name="ex">The <see cref="Exception" /> from which to create this exception.</param>
    ''' <remarks>This is a copy constructor of sorts, from an Exception
    ''' instance. This constructor does not pass along data from the
    ''' internal inner exception collection.</remarks>
    Sub New(ByVal ex As Exception)
        ' ex must not be Nothing, because its Message is read before the chained call. ex
        ' becomes the InnerException, so its stack trace remains reachable.
        Call Me.New(ex.Message, "", "", ex)
    End Sub

#End Region


    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class with parameters
    ''' </summary>
    ''' <param name="message">The message that is to be reported for the error condition</param>
    ''' <remarks>This is the constructor most commonly used to create this exception, 
    ''' as it is the simplest and most basic of the exception classes.
    ''' </remarks>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        ' The base class receives the same message, so Message and _message hold identical
        ' text.
        MyBase.New(message)
        _message = message
        Me.OffendingItemName = offendingItemName
        Me.Details = details
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class with parameters
    ''' </summary>
    ''' <param name="message">The message that is to be reported for the error condition</param>
    ''' <param name="innerException">The exception that occured prior to this one.</param>
    ''' <remarks>The exception also takes advantage of the 
    ''' <seealso cref="Exception.InnerException">base class inner exception</seealso>.
    ''' </remarks>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)

        ' Same as the three-argument form plus the inner exception, which then appears in
        ' ToString and therefore in Details.
        MyBase.New(message, innerException)

        Me.OffendingItemName = offendingItemName
        Me.Details = details

        _message = message

    End Sub

    '=================================
    ' Public
    ' Property Details()
    '=================================
    ''' <summary>
    ''' Detailed information about the error condition.
    ''' </summary>
    ''' <remarks>
    ''' This property was intended to provide to clients the following
    ''' information what would likely no be formated to present in 
    ''' the Windows Event Viewer.
    ''' <para>Parameters and imporant variables being used in the
    ''' context of the error.</para>
    ''' </remarks>
    ''' <example>
    ''' In this example a data binding information related to the
    ''' error is previded.
    ''' <code>Details : 
    ''' txtFieldName = "Rev Status"
    ''' FileName = "DOCS_LIB.SAMPLE01.DOC"
    ''' LibName = "DOCS_LIB"
    ''' OFslibname = ""
    ''' ObjectID = 2525
    ''' ObjectName = "SAMPLE01.DOC"
    '''</code>
    ''' </example>
    Public Property Details() As String Implements ConnectorInterface.IConnectorException.Details
        Get
            ' The getter returns more than was stored. It joins, on separate lines, the
            ' message, the raw details and ToString (type name, message, inner exceptions and
            ' stack trace). Passing one exception's Details as another's details therefore
            ' repeats all of that text.
            Return _message & vbNewLine & Me._details & vbNewLine & Me.ToString
        End Get
        Set(ByVal Value As String)
            ' Only the raw text is kept here. The combined form is built on each read.
            Me._details = Value
        End Set
    End Property

    '=================================
    ' Public
    ' Property OffendingItemName()
    '=================================
    ''' <summary>
    ''' This represents the name of the code element where the error occured.
    ''' </summary>
    ''' <remarks>
    ''' OffendingItemName typically represents the name of the function or sub
    ''' procedure where the error occued. Another way to think of the property is
    ''' as the noun of the exception. This value can be validated againts 
    ''' after the procedure has executed.
    ''' </remarks>
    Public Property OffendingItemName As String Implements ConnectorInterface.IConnectorException.OffendingItemName
        Get
            ' An empty string when built by the one-argument constructors, otherwise whatever
            ' the caller passed, including Nothing.
            Return Me._offendingItemName
        End Get
        Set(ByVal Value As String)
            Me._offendingItemName = Value
        End Set
    End Property

    '=================================
    ' Public
    ' ReadOnly Property Message()
    '=================================
    ''' <summary>Returns the message that is to be reported </summary>
    ''' <remarks>
    ''' Overrides the <see cref="Exception.Message">base class property</see>,
    ''' since the name of the message to be reported might be different
    ''' for different error types.
    ''' </remarks>
    Public Overrides ReadOnly Property Message() As String Implements ConnectorInterface.IConnectorException.Message
        Get
            ' Returns the base message unchanged. The override exists so that this property
            ' can implement IConnectorException.Message.
            Return MyBase.Message
        End Get
    End Property

End Class

'=================================
' CLASS      : FolderNotFoundException
' be sure to trap for the right exception!
'=================================
''' <summary>
''' The exception to raise when a folder path cannot be matched to a 
''' <see cref="IBackendFolder"/> instance.
''' </summary>
''' <remarks>
''' This should be the only the exception for this class,
''' so it is specified at the class level and not refined for each method.
''' This allows connected applications to write general error handling logic,
''' using class level exceptions only.
''' </remarks>
Public Class FolderNotFoundException
    Inherits ConnectorException
    Implements ConnectorInterface.IFolderNotFoundException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <remarks>This the default constructor, so inadvertant conflicts do not occur
    ''' with other exception classes.</remarks>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        ' This class is a direct ConnectorException subclass, so handlers for ReleaseException
        ' or ConnectException do not catch it.
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"> The eror msg</param>
    ''' <param name="innerException">The excepton that has preceded this one.</param>
    ''' <remarks>This provides the descriptive message and the previous exception
    ''' that was raised. This is the code that raises this exception:
    ''' <code>
    '''     Catch termx As TermStorException
    '''         Throw New FolderNotFoundException(My.Resources.Resources.folderNotFound, _
    '''                                           strFolderPath, termx.Message, termx)
    '''     End Try
    ''' </code>
    ''' 
    ''' </remarks>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

''' <summary>
''' Derives from ReleaseException, as do BadValueException, ProfileNotFoundException,
''' ConversionException, MissingRequiredPropertyException, NotUniqueException,
''' ObjectNotFoundException and PropertyNotFoundException. One ReleaseException handler catches
''' all of them.
''' </summary>
Public Class AccessDeniedException
    Inherits ReleaseException
    Implements ConnectorInterface.IAccessDeniedException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="offendingItemName"></param>
    ''' <param name="details"></param>
    ''' <param name="innerException"></param>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

''' <summary>
''' The message passed here is what Message returns. The details text is reachable only through
''' Details, and there it is combined with the message and ToString.
''' </summary>
Public Class BadValueException
    Inherits ReleaseException
    Implements ConnectorInterface.IBadValueException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="offendingItemName"></param>
    ''' <param name="details"></param>
    ''' <param name="innerException"></param>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

Public Class ProfileNotFoundException
    Inherits ReleaseException
    Implements ConnectorInterface.IProfileNotFoundException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="offendingItemName"></param>
    ''' <param name="details"></param>
    ''' <param name="innerException"></param>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

Public Class ConversionException
    Inherits ReleaseException
    Implements ConnectorInterface.IConversionException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="offendingItemName"></param>
    ''' <param name="details"></param>
    ''' <param name="innerException"></param>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

''' <summary>
''' Derives straight from ConnectorException rather than from ReleaseException, so handlers for
''' that branch miss it.
''' </summary>
Public Class CreateDocumentException
    Inherits ConnectorException
    Implements ConnectorInterface.IConnectorException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="offendingItemName"></param>
    ''' <param name="details"></param>
    ''' <param name="innerException"></param>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

Public Class MissingRequiredPropertyException
    Inherits ReleaseException
    Implements ConnectorInterface.IMissingRequiredPropertyException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="offendingItemName"></param>
    ''' <param name="details"></param>
    ''' <param name="innerException"></param>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

Public Class NotUniqueException
    Inherits ReleaseException
    Implements ConnectorInterface.INotUniqueException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="offendingItemName"></param>
    ''' <param name="details"></param>
    ''' <param name="innerException"></param>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

Public Class ObjectNotFoundException
    Inherits ReleaseException
    Implements ConnectorInterface.IObjectNotFoundException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="offendingItemName"></param>
    ''' <param name="details"></param>
    ''' <param name="innerException"></param>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

Public Class PropertyNotFoundException
    Inherits ReleaseException
    Implements ConnectorInterface.IPropertyNotFoundException

#Region " New "

    '=================================
    ' Public
    ' Sub New()
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    '=================================
    ' Public
    ' Sub New(ByVal Message As String, _
    ' ByVal InnerException As Exception)
    '=================================
    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <param name="message"></param>
    ''' <param name="offendingItemName"></param>
    ''' <param name="details"></param>
    ''' <param name="innerException"></param>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub

#End Region


End Class

''' <summary>
''' This naming convention is flawed.
''' </summary>
Public Class ReleaseException
    Inherits ConnectorException
    Implements ConnectorInterface.IConnectException

    ''' <summary>
    ''' Inherits ConnectorException, not ConnectException, although it implements
    ''' IConnectException. A Catch on ConnectException therefore misses it and every subclass,
    ''' while a check for IConnectException matches them.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String)
        MyBase.New(message, offendingItemName, details)
    End Sub

    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal details As String, ByVal innerException As System.Exception)
        MyBase.New(message, offendingItemName, details, innerException)
    End Sub
End Class
