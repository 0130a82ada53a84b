' The Documentum connector's exceptions: what 053 throws and 054 catches by type.

''' <summary>
''' A back-end failure, naming the item (site, user, folder) that caused it where there is one.
''' </summary>
<Serializable()>
Public Class ConnectorException
    Inherits Exception

    ''' <summary>
    ''' Set only by the constructors that take an item name and id; the message-only and
    ''' message-with-inner constructors leave both properties Nothing.
    ''' </summary>
    Public ReadOnly Property OffendingItemName As String
    Public ReadOnly Property OffendingItemID As String

    ''' <summary>
    ''' Each subclass below passes its arguments straight to one of these four constructors, so the
    ''' item details and the inner exception reach the base class without change.
    ''' </summary>
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(message)
        Me.OffendingItemName = offendingItemName
        Me.OffendingItemID = offendingItemID
    End Sub
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
    Public Sub New(ByVal message As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(message, innerException)
        Me.OffendingItemName = offendingItemName
        Me.OffendingItemID = offendingItemID
    End Sub
End Class

<Serializable()>
Public Class ConnectionTargetException
    Inherits ConnectorException
    ''' <summary>
    ''' Takes the item name, the item id and an inner exception, and has no message-only form, so
    ''' every instance is built with an inner-exception argument.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(message, innerException, offendingItemName, offendingItemID)
    End Sub
End Class

<Serializable()>
Public Class UnauthorizedException
    Inherits ConnectorException
    ''' <summary>
    ''' The only subclass with a constructor that names the offending item without taking an inner
    ''' exception.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(message, offendingItemName, offendingItemID)
    End Sub
    Public Sub New(ByVal message As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(message, innerException, offendingItemName, offendingItemID)
    End Sub
End Class

<Serializable()>
Public Class NotFoundException
    Inherits ConnectorException
    ''' <summary>
    ''' Carries only a message, so OffendingItemName and OffendingItemID stay Nothing.
    ''' </summary>
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

<Serializable()>
Public Class InvalidObject
    Inherits ConnectorException
    ''' <summary>
    ''' Neither form sets the offending item.
    ''' </summary>
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class

<Serializable()>
Public Class CreateDocumentException
    Inherits ConnectorException
    ''' <summary>
    ''' Like the three classes after it, this takes only a message and an inner exception, so no
    ''' offending item is recorded.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class

<Serializable()>
Public Class UpdateDocumentException
    Inherits ConnectorException
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class

<Serializable()>
Public Class StartWorkFlowFailureException
    Inherits ConnectorException
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class

<Serializable()>
Public Class StartLifecycleFailureException
    Inherits ConnectorException
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub
End Class
