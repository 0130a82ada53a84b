''' <summary>
''' To load the multiple backend entities that are configured in the 
''' Galtarix Documentum Release Dialog UI
''' </summary>
''' <remarks></remarks>
Public Class BackendEntity
    ''' <summary>
    ''' Every property in this class stores and returns its value unchanged, with no validation,
    ''' trimming or change notification.
    ''' </summary>
    Private _storageName As String

    Public Property StorageName() As String
        Get
            Return Me._storageName
        End Get
        Set(ByVal Value As String)
            Me._storageName = Value
        End Set
    End Property

    Private _storageID As String

    ''' <summary>
    ''' StorageID is stored separately from StorageName, and nothing here keeps the two consistent.
    ''' </summary>
    Public Property StorageID() As String
        Get
            Return Me._storageID
        End Get
        Set(ByVal Value As String)
            Me._storageID = Value
        End Set
    End Property

    Private _exceptionName As String

    Public Property ExceptionName() As String
        Get
            Return Me._exceptionName
        End Get
        Set(ByVal Value As String)
            Me._exceptionName = Value
        End Set
    End Property

    Private _exceptionID As String

    Public Property ExceptionID() As String
        Get
            Return Me._exceptionID
        End Get
        Set(ByVal Value As String)
            Me._exceptionID = Value
        End Set
    End Property

    Private _routerLoc As String

    ''' <summary>
    ''' RouterLoc is returned exactly as set and stays Nothing until something sets it.
    ''' </summary>
    Public Property RouterLoc() As String
        Get
            Return Me._routerLoc
        End Get
        Set(ByVal Value As String)
            Me._routerLoc = Value
        End Set
    End Property

    Private _routerID As String
    Public Property RouterID() As String
        Get
            Return Me._routerID
        End Get
        Set(ByVal Value As String)
            Me._routerID = Value
        End Set
    End Property

    Private _selectedUsers As List(Of String)

    ''' <summary>
    ''' The getter hands out the live list, so a caller that adds to or clears it changes this
    ''' entity directly. The setter replaces the reference, and it may also set Nothing, which
    ''' undoes the empty list created in the constructor.
    ''' </summary>
    Public Property SelectedUsers() As List(Of String)
        Get
            Return Me._selectedUsers
        End Get
        Set(ByVal value As List(Of String))
            Me._selectedUsers = value
        End Set
    End Property


    Private _searchAttributes As List(Of String)
    Public Property SearchAttributes() As List(Of String)
        Get
            Return Me._searchAttributes
        End Get
        Set(ByVal value As List(Of String))
            Me._searchAttributes = value
        End Set
    End Property

    Private _virtualDocumentName As List(Of String)
    ''' <summary>
    ''' VirtualDocumentName and VirtualDocumentKey are independent lists, and this class does not
    ''' keep their counts or order aligned.
    ''' </summary>
    Public Property VirtualDocumentName() As List(Of String)
        Get
            Return Me._virtualDocumentName
        End Get
        Set(ByVal value As List(Of String))
            Me._virtualDocumentName = value
        End Set
    End Property

    Private _virtualDocumentKey As List(Of String)
    Public Property VirtualDocumentKey() As List(Of String)
        Get
            Return Me._virtualDocumentKey
        End Get
        Set(ByVal value As List(Of String))
            Me._virtualDocumentKey = value
        End Set
    End Property

    Private _folderPath As String
    ''' <summary>
    ''' FolderPath is kept as given, with no check or normalisation of separators.
    ''' </summary>
    Public Property FolderPath() As String
        Get
            Return Me._folderPath
        End Get
        Set(ByVal Value As String)
            Me._folderPath = Value
        End Set
    End Property

    Private _docbaseInList As Boolean
    ''' <summary>
    ''' DocbaseInList starts as False because the constructor leaves it at the Boolean default.
    ''' </summary>
    Public Property DocbaseInList() As Boolean
        Get
            Return Me._docbaseInList
        End Get
        Set(ByVal Value As Boolean)
            Me._docbaseInList = Value
        End Set
    End Property
    Private _breakLinks As Boolean
    ''' <summary>
    ''' BreakLinks also defaults to False until it is set.
    ''' </summary>
    Public Property BreakLinks() As Boolean
        Get
            Return Me._breakLinks
        End Get
        Set(ByVal Value As Boolean)
            Me._breakLinks = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates the four lists as empty so callers can add to them or loop over them without a null
    ''' check. The String properties still start as Nothing.
    ''' </summary>
    Public Sub New()
        Me._selectedUsers = New List(Of String)()
        Me._searchAttributes = New List(Of String)()
        Me._virtualDocumentName = New List(Of String)()
        Me._virtualDocumentKey = New List(Of String)()
    End Sub
End Class
