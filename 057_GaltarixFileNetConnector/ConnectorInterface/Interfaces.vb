' The FileNet connector contracts: what 058 calls on the back end and 057's Connector and Backend* classes implement.

Public Interface IBackendAccessLayer
    Sub SetCurrentObjectStore(ByVal objectStoreName As String)
    ''' <summary>
    ''' ObjectClassType chooses between a document class and a folder class; an alias from the enum
    ''' passes the same value as the name it shares.
    ''' </summary>
    Function GetObjectClassByName(ByVal objectName As String, ByVal objectClassType As IBackendObjectClass.ObjectClassType) As IBackendObjectClass
    Function GetObjectClasses(ByVal objectClassType As IBackendObjectClass.ObjectClassType) As List(Of IBackendObjectClass)
    Function IsSupportedType(ByVal type As IBackendObjectClass.DataType) As Boolean
    Function GetSubfolderNames(ByVal path As String) As IStringList
    Sub CreateFolder(ByVal folder As IBackendFolder)
    ''' <summary>
    ''' document is passed ByRef, so the implementation may assign a different object back to the
    ''' caller's variable; read the variable after the call instead of relying on a reference taken
    ''' earlier.
    ''' </summary>
    Sub ReleaseDocument(ByRef document As IBackendDocument, ByVal folderPath As String, ByVal bUnfile As Boolean)
End Interface

Public Interface IConnector
    Inherits IBackendAccessLayer
    ''' <summary>
    ''' Typed as the contract interface, so a caller can test the failure against the
    ''' IConnectorException family without referencing the implementing classes.
    ''' </summary>
    ReadOnly Property CurrentException As IConnectorException
    ReadOnly Property ObjectStoreCollection As IBackendObjectStoreCollection
    ''' <summary>
    ''' Success comes back only as a Boolean; the interface exposes failure detail only through
    ''' CurrentException.
    ''' </summary>
    Function Connect(ByVal url As String, ByVal username As String, ByVal password As String) As Boolean
    Function ConnectToObjectStore(ByVal url As String, ByVal username As String, ByVal password As String, ByVal objectStoreId As String) As Boolean
    Sub Disconnect()
    Function IsConnected() As Boolean
End Interface

Public Interface IBackendObjectClass
    ''' <summary>The kind of class asked for; the *Class and *ObjectType names are the callers' names for the same two kinds.</summary>
    Enum ObjectClassType
        ''' <summary>
        ''' Aliases share values: DocumentClass equals DocumentType (0), and FolderClass and
        ''' FolderObjectType equal FolderType (1). Comparisons cannot tell them apart, and ToString
        ''' on a shared value may return any of the names that carry it.
        ''' </summary>
        DocumentType = 0
        FolderType = 1
        DocumentClass = DocumentType
        FolderClass = FolderType
        FolderObjectType = FolderType
    End Enum

    ''' <summary>A property's data type, as the content engine's property definitions number it.</summary>
    Enum DataType
        ''' <summary>
        ''' Unknown = 0 is also what an unset DataType field or property holds, because 0 is an
        ''' enum's default value.
        ''' </summary>
        Unknown = 0
        Binary = 1
        [Boolean] = 2
        [Date] = 3
        Float64 = 4
        Id = 5
        Number32 = 6
        [Object] = 7
        [String] = 8
        Binary_List = 9
    End Enum

    ReadOnly Property DisplayName As String
    ReadOnly Property SymbolicName As String
    ReadOnly Property PropertyClasses As List(Of IBackendPropertyClass)
    ReadOnly Property HasUnsupportedRequired As Boolean
    ReadOnly Property NameId As String
End Interface

Public Interface IBackendObjectClassCollection
    Sub Add(ByVal objectClass As IBackendObjectClass)
    ReadOnly Property Count As Integer
    Function GetEnumerator() As IEnumerator
    ''' <summary>
    ''' Keyed by Object, so the accepted key types are left to the implementation; as the default
    ''' property it allows coll(key) syntax.
    ''' </summary>
    Default ReadOnly Property Item(ByVal key As Object) As IBackendObjectClass
    Sub Remove(ByVal key As Object)
    Sub RemoveAll()
End Interface

Public Interface IBackendObjectStore
    ReadOnly Property DisplayName As String
    ReadOnly Property SymbolicName As String
End Interface

Public Interface IBackendObjectStoreCollection

    Sub Add(ByVal objectStore As IBackendObjectStore)
    ReadOnly Property Count As Integer
    Function GetEnumerator() As IEnumerator
    Default ReadOnly Property Item(ByVal key As Object) As IBackendObjectStore
    Sub Remove(ByVal key As Object)
    Sub RemoveAll()
End Interface

Public Interface IBackendProperty
    Property DisplayName As String
    Property SymbolicName As String
    Property DataType As IBackendObjectClass.DataType
    ''' <summary>
    ''' No setter: values change through the returned IStringList itself. BackendDocument and
    ''' BackendFolder read Value(0) and treat Count = 0 as no value.
    ''' </summary>
    ReadOnly Property Value As IStringList
    Property HasMultiValues As Boolean
    Property IsSearchable As Boolean
End Interface

Public Interface IBackendPropertyCollection

    Sub Add(ByVal prop As IBackendProperty)
    ReadOnly Property Count As Integer
    Function GetEnumerator() As IEnumerator
    Default ReadOnly Property Item(ByVal key As Object) As IBackendProperty
    Sub Remove(ByVal key As Object)
    Sub RemoveAll()
End Interface

Public Interface IBackendPropertyClass
    ReadOnly Property DataType As IBackendObjectClass.DataType
    Property DisplayName As String
    ReadOnly Property HasMultiValues As Boolean
    ReadOnly Property SymbolicName As String
    ReadOnly Property Required As Boolean
    Property IsSearchable As Boolean
End Interface

Public Interface IBackendPropertyClassCollection

    Sub Add(ByVal propertyClass As IBackendPropertyClass)
    ReadOnly Property Count As Integer
    Function GetEnumerator() As IEnumerator
    Default ReadOnly Property Item(ByVal key As Object) As IBackendPropertyClass
    Sub Remove(ByVal key As Object)
    Sub RemoveAll()
End Interface

Public Interface IStringList

    Sub Add(ByVal item As String)
    Sub Clear()
    ReadOnly Property Count As Integer
    Function GetEnumerator() As IEnumerator
    ''' <summary>
    ''' Indexed by Integer position, unlike the Object-keyed collections above; Remove also takes a
    ''' position, not an item.
    ''' </summary>
    Default Property Item(ByVal index As Integer) As String
    Sub Remove(ByVal index As Integer)
    Function Contains(ByVal item As String) As Boolean
End Interface

''' <summary>A document to release: its class, properties, content parts and what to do when it exists.</summary>
Public Interface IBackendDocument
    Property Id As String
    Property DocumentClassSymbolicName As String
    ''' <summary>
    ''' No setter: BackendDocument derives it from the DocumentTitle entry in MetaData and gives ""
    ''' when that entry is missing or has no values.
    ''' </summary>
    ReadOnly Property DocumentTitle As String
    ReadOnly Property MetaData As IBackendPropertyCollection
    ''' <summary>
    ''' A plain List rather than a collection interface, so callers add parts directly to the
    ''' returned list.
    ''' </summary>
    ReadOnly Property DocumentParts As List(Of IBackendDocumentPart)
    Property IsDuplicateAllowed As Boolean
    Property IsDuplicateFailure As Boolean
    Property IsReplaceExistingDocument As Boolean
End Interface

Public Interface IBackendDocumentPart
    Property Name As String
    Property SourcePath As String
    Property IsImage As Boolean
End Interface

''' <summary>A folder: its class, parent path ("\" for the root, ending with "\"), properties and, once known, its id.</summary>
Public Interface IBackendFolder
    Property Id As String
    Property ClassName As String
    Property ParentPath As String
    ''' <summary>
    ''' Name and FullPath have no setters. BackendFolder derives Name from the FolderName entry in
    ''' MetaData and FullPath from ParentPath and Name; for example, ParentPath "\A\" with Name "B"
    ''' gives "\A\B\".
    ''' </summary>
    ReadOnly Property Name As String
    ReadOnly Property FullPath As String
    ReadOnly Property MetaData As IBackendPropertyCollection
End Interface
