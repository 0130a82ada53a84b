Imports System.Collections.Generic
''' <summary>
''' This class holds the information that are associated with backend entities.
''' That is, information necessary to configure a particular connector session.
''' </summary>
Public Class BackendEntity

	''' <summary>
	''' Constructor
	''' </summary>
	Public Sub New()
		' The lists start empty so callers can add items without creating them first. The
		' setters still accept Nothing.
		_selectedUsers = New List(Of String)()
		_searchAttributes = New List(Of String)()
		_virtualDocumentName = New List(Of String)()
		_virtualDocumentKey = New List(Of String)()
	End Sub

	''' <summary>
	''' The string settings start as Nothing until set.
	''' </summary>
	Private _storageName As String
	''' <summary>
	''' Gets or sets the storage name.
	''' </summary>
	Public Property StorageName() As String
		Get
			Return _storageName
		End Get
		Set
			_storageName = value
		End Set
	End Property

	Private _storageID As String
	''' <summary>
	''' Gets or sets the storage id.
	''' </summary>
	Public Property StorageID() As String
		Get
			Return _storageID
		End Get
		Set
			_storageID = value
		End Set
	End Property

	Private _exceptionName As String
	''' <summary>
	''' Gets or sets the exception name.
	''' </summary>
	Public Property ExceptionName() As String
		Get
			Return _exceptionName
		End Get
		Set
			_exceptionName = value
		End Set
	End Property

	Private _exceptionID As String
	''' <summary>
	''' Gets or sets the exception id.
	''' </summary>
	Public Property ExceptionID() As String
		Get
			Return _exceptionID
		End Get
		Set
			_exceptionID = value
		End Set
	End Property

	Private _routerLoc As String
	''' <summary>
	''' Gets or sets the router name.
	''' </summary>
	Public Property RouterLoc() As String
		Get
			Return _routerLoc
		End Get
		Set
			_routerLoc = value
		End Set
	End Property

	Private _routerID As String
	''' <summary>
	''' Gets or sets the router id.
	''' </summary>
	Public Property RouterID() As String
		Get
			Return _routerID
		End Get
		Set
			_routerID = value
		End Set
	End Property

	''' <summary>
	''' The list is returned by reference, so changes made by a caller change this entity.
	''' </summary>
	Private _selectedUsers As List(Of String)
	''' <summary>
	''' Gets or sets the selected users for router.
	''' </summary>
	Public Property SelectedUsers() As List(Of String)
		Get
			Return _selectedUsers
		End Get
		Set
			_selectedUsers = value
		End Set
	End Property

	Private _searchAttributes As List(Of String)
	''' <summary>
	''' Gets or sets the search attributes.
	''' </summary>
	Public Property SearchAttributes() As List(Of String)
		Get
			Return _searchAttributes
		End Get
		Set
			_searchAttributes = value
		End Set
	End Property

	''' <summary>
	''' VirtualDocumentName and VirtualDocumentKey are separate lists. Nothing here keeps them
	''' the same length or in matching order.
	''' </summary>
	Private _virtualDocumentName As List(Of String)
	''' <summary>
	''' Gets or sets the name of the virtual documents.
	''' </summary>
	Public Property VirtualDocumentName() As List(Of String)
		Get
			Return _virtualDocumentName
		End Get
		Set
			_virtualDocumentName = value
		End Set
	End Property

	Private _virtualDocumentKey As List(Of String)
	''' <summary>
	''' Gets or sets the key of the virtual documents.
	''' </summary>
	Public Property VirtualDocumentKey() As List(Of String)
		Get
			Return _virtualDocumentKey
		End Get
		Set
			_virtualDocumentKey = value
		End Set
	End Property

	Private _folderPath As String
	''' <summary>
	''' Gets or sets the folder path.
	''' </summary>
	Public Property FolderPath() As String
		Get
			Return _folderPath
		End Get
		Set
			_folderPath = value
		End Set
	End Property

	''' <summary>
	''' Both flags default to False when not set.
	''' </summary>
	Private _docbaseInList As Boolean
	''' <summary>
	''' Gets or sets whether the documentbase name is in the list of objects to be filtered.
	''' </summary>
	Public Property DocbaseInList() As Boolean
		Get
			Return _docbaseInList
		End Get
		Set
			_docbaseInList = value
		End Set
	End Property

	Private _breakLinks As Boolean
	''' <summary>
	''' Gets or sets whether links between storage and exception should be broken automatically.
	''' </summary>
	Public Property BreakLinks() As Boolean
		Get
			Return _breakLinks
		End Get
		Set
			_breakLinks = value
		End Set
	End Property
End Class
