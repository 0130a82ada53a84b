' The Documentum connector contracts: what 054 calls on the back end and 053's Connector and Backend* classes implement.

''' <summary>
''' Where a document or a document part stands in a release, so that a retried release resumes after the part already made.
''' </summary>
Public Enum BackendDocumentStatus
    ''' <summary>
    ''' CheckPoint, 0, is the value every new CheckpointClass gets from its Status initializer.
    ''' </summary>
    CheckPoint = 0
    In_progress = 1
    Completed = 2
End Enum

''' <summary>
''' The resume point of a document or part: its status, the repository object made for it and whether it was created (not versioned).
''' </summary>
Public Class CheckpointClass
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so callers can test it with
    ''' String.IsNullOrEmpty or a length check before any repository object has been made.
    ''' </summary>
    Public Property Id As String = String.Empty
    Public Property Status As BackendDocumentStatus = BackendDocumentStatus.CheckPoint
    ''' <summary>
    ''' Defaults to False; while Id is still empty, the checkpoint records no object at all.
    ''' </summary>
    Public Property IsCreated As Boolean
End Class

Public Interface IBackendField
    ''' <summary>
    ''' Each scalar type from 0 to 4 has an array form five higher: String 0 goes with
    ''' ArrayOfStrings 5, and Date 4 goes with ArrayOfDates 9.
    ''' </summary>
    Enum TypeEnum
        [String] = 0
        [Integer] = 1
        [Double] = 2
        [Boolean] = 3
        [Date] = 4
        ArrayOfStrings = 5
        ArrayOfIntegers = 6
        ArrayOfDoubles = 7
        ArrayOfBooleans = 8
        ArrayOfDates = 9
        ' The names the release script gives the same types.
        DateTime = [Date]
        String_Repeating = ArrayOfStrings
        Integer_Repeating = ArrayOfIntegers
        Double_Repeating = ArrayOfDoubles
        Boolean_Repeating = ArrayOfBooleans
        DateTime_Repeating = ArrayOfDates
    End Enum
    ReadOnly Property Name As String
    ReadOnly Property Type As TypeEnum
    Property Value As Object
    Property Splitter As String
End Interface

Public Interface IBackendDocumentPart
    Property ContentType As String
    Property Extension As String
    Property Name As String
    Property SourcePath As String
    ''' <summary>
    ''' The document's own resume point is MainDocumentCheckPoint; this one belongs to the part
    ''' alone.
    ''' </summary>
    Property CheckPoint As CheckpointClass
End Interface

Public Interface IBackendDocument
    ''' <summary>
    ''' Image and non-image parts are separate lists, while the OCR file and the second image file
    ''' are single parts of their own.
    ''' </summary>
    Property ImageDocumentParts As List(Of IBackendDocumentPart)
    ''' <summary>
    ''' Read-only, so callers change the list's contents rather than replacing the list.
    ''' </summary>
    ReadOnly Property MetaData As List(Of IBackendField)
    Property NonImageDocumentParts As List(Of IBackendDocumentPart)
    Property OCRFile As IBackendDocumentPart
    Property SecondImageFile As IBackendDocumentPart
    Property IsUCF As Boolean
    Property MainDocumentCheckPoint As CheckpointClass
End Interface

Public Interface IConnector
    Property SiteUrl As String
    Property UserName As String
    Property DocBase As String
    ReadOnly Property IsConnected As Boolean
    ReadOnly Property DocBaseID As String
    ''' <summary>
    ''' siteURL is a Uri here, while the SiteUrl property is a String.
    ''' </summary>
    Sub Connect(ByVal username As String, ByVal password As String, ByVal docbase As String, ByVal siteURL As Uri, Optional ByVal withEncript As Boolean = True)
    Function FindCabinet(ByVal CabinetName As String) As String
    Function FindObjectType(ByVal UserInput As String) As String
    Sub SetGetFolderConditional(ByVal LimitNumber As Integer)
    Function FindFolder(ByVal SearchFolder As String, ByVal ObjectName As String) As String
    Function FindDocumentInFolder(ByVal strDocType As String, ByVal strStoragePath As String, ByVal Search As String) As String
    Function SearchDocumentInCabinet(ByVal strDocType As String, ByVal strStoragePath As String, ByVal Search As String) As String
    Function FindDocumentInParentVirtualDocument(ByVal DocType As String, ByVal ParentVDocID As String, ByVal DocName As String, ByVal Search As String) As String
    Function GetACLOwner(ByVal Permission As String) As String
    Function GetAllDocumentObjects() As List(Of KeyValuePair(Of String, String))
    Function GetAllFolderObjects() As List(Of KeyValuePair(Of String, String))
    Function GetAllObjectAttributes(ByVal DocObject As String) As List(Of String)
    Function GetAllSubObjects(ByVal ObjectName As String) As List(Of KeyValuePair(Of String, String))
    Function GetAllUsers() As List(Of String)
    Function GetAllWorkflows(ByVal strFolderName As String, ByVal strParentKey As String) As List(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' ObjectBrowserForm turns each pair into a tree node: the Key becomes the node name it saves
    ''' as an id, and the Value becomes the text shown.
    ''' </summary>
    Function GetCabinets() As List(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' ObjectBrowserForm passes a folder node's text as strFolderName and its key as strParentKey,
    ''' and it calls GetAllWorkflows the same way.
    ''' </summary>
    Function GetFolders(ByVal strFolderName As String, ByVal strParentKey As String) As List(Of KeyValuePair(Of String, String))
    Function GetLifecycles(ByVal DocType As String) As List(Of KeyValuePair(Of String, String))
    Function GetLifecycleState(ByVal ObjectId As String) As List(Of String)
    Function GetLifecycleAliasSet(ByVal ObjectId As String) As List(Of String)
    Function GetVirtualDocKey(ByVal strDocID As String) As String
    Function GetPermissionSets() As List(Of String)
    ''' <summary>
    ''' ParentKey is the key of the folder node being opened.
    ''' </summary>
    Function GetVirtualDocs(ByVal ParentKey As String) As List(Of KeyValuePair(Of String, String))
    Function GetDefaultSuggestedFileFormat(ByVal strFileExtension As String) As String
    Function GetPath(ByVal ObjecId As String) As String
    ''' <summary>
    ''' Returns whether the attribute repeats, and passes its type back through nAttrType, which is
    ''' ByRef.
    ''' </summary>
    Function IsRepeatAttribute(ByVal Attribute As String, ByVal DocType As String, ByRef nAttrType As Integer) As Boolean
    Function CheckinObject(ByVal DocId As String, ByVal Version As String, ByVal VersionLabel As String, ByVal nCurrent As Integer, ByVal bBranch As Boolean, ByVal StorageLocation As String, ByVal PrimaryLocation As String) As String
    ''' <summary>
    ''' DocID is ByRef, so an implementation can hand a different object id back to the caller.
    ''' </summary>
    Sub CheckoutObject(ByRef DocID As String, ByVal IsLatestVersion As Boolean)
    Function CreateFolder(ByVal folderAttributes As List(Of IBackendField), ByVal strParent As String, ByVal FolderName As String, ByVal FolderObjectType As String) As String
    Sub DestroyFolder(ByVal FolderLocation As String)
    ''' <summary>
    ''' oDocument is ByRef here, as in CreateVirtualDocument and UpdateDocument, so an
    ''' implementation may replace the caller's document object.
    ''' </summary>
    Function CreateDocument(ByRef oDocument As IBackendDocument, ByVal strDocType As String, ByVal strStorageLoc As String, ByVal strPermission As String, ByVal nConvertToVDoc As Integer, ByVal strSymLabel As String, ByVal nFullText As Integer, ByVal bReleaseEDocAsPrimaryDocument As Boolean) As String
    Function CreateVirtualDocument(ByRef oDocument As IBackendDocument, ByVal strDocType As String, ByVal strVDocParent As String, ByVal strPermission As String, ByVal nConvertToVDoc As Integer, ByVal strSymLabel As String, ByVal nFullText As Integer, ByVal bReleaseEDocAsPrimaryDocument As Boolean) As String
    ''' <summary>
    ''' Unlike the two create methods, this returns a Boolean and takes the id of an existing
    ''' document.
    ''' </summary>
    Function UpdateDocument(ByRef oDocument As IBackendDocument, ByVal strDocID As String, ByVal strDocType As String, ByVal strPermission As String, ByVal nConvertToVDoc As Integer, ByVal strSymLabel As String, ByVal nFullText As Integer) As Boolean
    Function UpdateVDocInformation(ByVal strDocId As String) As String
    Sub PromoteDocument(ByVal DocId As String)
    Sub SendToLifecycle(ByVal ObjectId As String, ByVal PolicyId As String, ByVal State As String, ByVal [Alias] As String)
    Sub SendToWorkflow(ByVal Workflow As String, ByVal DocID As String)
    Sub SendToDistributionList(ByVal DocID As String, ByVal DistributeUserList As List(Of String), ByVal Instruction As String)
End Interface
