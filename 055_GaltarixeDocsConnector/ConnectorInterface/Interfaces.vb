' The eDocs connector contracts: what 056 calls on the back end and 055's Connector, DMFolder and Backend* classes implement.

''' <summary>
''' What a release does when the document already exists in the library (setup's CP_DUPDOC_0/1/2).
''' </summary>
Public Enum DocumentDuplicationMode
    ''' <summary>
    ''' The values 0, 1 and 2 match the setup's CP_DUPDOC_0/1/2 choices in order.
    ''' </summary>
    asVersion = 0
    asException = 1
    asDuplicate = 2
End Enum

Public Interface IBackendRequest
    Function GetAllGroups() As List(Of IBackendGroup)
    Function GetAllUsers() As List(Of IBackendUser)
    ''' <summary>
    ''' IConnector inherits these lookups, so any connector also answers the group, user and
    ''' profile-form queries.
    ''' </summary>
    Function GetAllProfileForms(ByVal ResetCache As Boolean) As List(Of IBackendProfileForm)
End Interface

Public Interface IConnector
    Inherits IBackendRequest
    ''' <summary>
    ''' Connect and IsConnected report state as Booleans, and CurrentException exposes the
    ''' IConnectorException contract from the exception interfaces.
    ''' </summary>
    ReadOnly Property CurrentException As IConnectorException
    ReadOnly Property CurrentUser As IUser
    Property IsConnected As Boolean
    Function GetAllLibraries() As List(Of IBackendLibrary)
    Function Connect(ByVal username As String, ByVal password As String, ByVal library As String) As Boolean
    Function GetProfileFields(ByVal strName As String) As List(Of IBackendFormDefinition)
    Function ReleaseDocument(ByVal backendDocument As IBackendDocument, ByVal folder As IBackendFolder) As Integer
    ''' <summary>
    ''' Dispose is declared here directly rather than through IDisposable, so a Using block on an
    ''' IConnector variable does not compile; callers must call it themselves.
    ''' </summary>
    Sub Dispose()
End Interface

Public Interface IUser
    Property PrimaryProfileName As String
    Property ProfileName As String
    Property FolderProfileName As String
    Property UserName As String
    Property Password As String
    Property Library As String
    Property DST As String
    Property PrimaryGroup As String
End Interface

Public Interface IDMFolder
    Function CanCreateFolder(ByVal bIsPublic As Boolean) As Integer
    ''' <summary>
    ''' The folder is passed ByRef so the implementation can hand back a different folder object;
    ''' the id in GetFolderById and BuildPath is ByRef likewise.
    ''' </summary>
    Function CreateFolder(ByVal backendParentFolder As IBackendFolder, ByRef backendFolder As IBackendFolder) As Integer
    Function GetExistingFolder(ByVal lParentID As Integer, ByVal strCandidateFolderName As String, ByVal bPublicStatus As Boolean, ByVal strProfileName As String) As IBackendFolder
    Function GetNextExceptionFolderName() As String
    Function GetFolderById(ByRef lFolderID As Integer) As List(Of IBackendFolder)
    Function BuildPath(ByRef lFolderID As Integer) As String
    Function RemoveFolder(ByVal nFolderID As Integer) As Boolean
End Interface

Public Interface IBackendLibrary
    Property Name As String
End Interface

Public Interface IBackendProfile
    Property DocNumber As String
    Property VersionId As String
    Property Name As String
End Interface

''' <summary>
''' Inherits DocNumber, VersionId and Name from IBackendProfile, so a folder is addressed by the
''' same keys as a profile.
''' </summary>
Public Interface IBackendFolder
    Inherits IBackendProfile
    Property ProfileName As String
    Property RetentionDays As Integer
    Property IsPublic As Boolean
    ''' <summary>
    ''' The Propeties spelling is part of the contract and implementers must match it; being
    ''' read-only, the list is filled in place, while Trustees can be replaced.
    ''' </summary>
    ReadOnly Property Propeties As List(Of IBackendProperty)
    Property Trustees As List(Of IBackendSecurity)
    Property IsCreateNewFolder As Boolean
End Interface

Public Interface IBackendDocument
    Property DocumentNumber As Integer
    Property Name As String
    Property Author As String
    Property Typist As String
    Property Billable As String
    Property VersionNumber As Integer
    Property VersionLabel As String
    ReadOnly Property Propeties As List(Of IBackendProperty)
    Property Trustees As List(Of IBackendSecurity)
    ReadOnly Property DocumentParts As List(Of IBackendDocumentPart)
    Property AddNewKeywords As Boolean
    ''' <summary>
    ''' Takes the DocumentDuplicationMode values above.
    ''' </summary>
    Property DuplicateDocument As DocumentDuplicationMode
    Property PublishDocs As Boolean
    Property SendToRM As Boolean
    Property EnableContentSearch As Boolean
    Property SecondaryImageType As String
End Interface

Public Interface IBackendDocumentPart
    Property IsImage As Boolean
    Property SourcePath As String
    Property ReleaseAs As String
End Interface

Public Interface IBackendProperty
    Property Name As String
    Property Id As String
    Property Value As String
    ''' <summary>
    ''' Required and DataType are strings here, so callers compare or parse the text themselves.
    ''' </summary>
    Property Required As String
    Property DataType As String
End Interface

''' <summary>
''' Every field, including Required and IsReadOnly, is a string.
''' </summary>
Public Interface IBackendFormDefinition
    Property Column As String
    Property HomeColumn As String
    Property CmsKey As String
    Property FtbName As String
    Property Prompt As String
    Property Format As String
    Property DataType As String
    Property Values As String
    Property Required As String
    Property DefaultValue As String
    Property IsReadOnly As String
End Interface

Public Interface IBackendProfileForm
    Property FormID As String
    Property Name As String
    Property Title As String
    Property PrimaryForm As String
End Interface

Public Interface IBackendSearchForm
    Property FormID As String
    Property Title As String
    Property Name As String
    Property Definition As String
End Interface

''' <summary>
''' A user or a group as a trustee: both have a name, a code (the server's id for it) and a number.
''' </summary>
Public Interface IBackendUserGroup
    ''' <summary>
    ''' Users and groups share these three members, so a trustee can hold either through
    ''' IBackendUserGroup.
    ''' </summary>
    Property ID As Integer
    Property Name As String
    Property Code As String
End Interface

Public Interface IBackendUser
    Inherits IBackendUserGroup
End Interface

Public Interface IBackendGroup
    Inherits IBackendUserGroup
    ''' <summary>
    ''' Declaring ToString makes implementers map it explicitly with Implements
    ''' IBackendGroup.ToString.
    ''' </summary>
    Function ToString() As String
End Interface

Public Interface IBackendTrustee
    ''' <summary>
    ''' AccessRights is the settable Integer, and each right is exposed as a read-only Boolean
    ''' beside it.
    ''' </summary>
    Property AccessRights As Integer
    ReadOnly Property AccessControl As Boolean
    ReadOnly Property Copy As Boolean
    ReadOnly Property Delete As Boolean
    ReadOnly Property EditContent As Boolean
    ReadOnly Property EditProfile As Boolean
    ReadOnly Property RetrieveDocument As Boolean
    ReadOnly Property ViewDocument As Boolean
    ReadOnly Property ViewProfile As Boolean
    ReadOnly Property ViewPublishedOnly As Boolean
    ReadOnly Property ErrorMessage As String
    Function VerifyRights() As Boolean
    ''' <summary>
    ''' Sets all nine rights at once; the parameter order differs from the property order, so match
    ''' arguments by name.
    ''' </summary>
    Sub SetRights(ByVal bViewProfile As Boolean, ByVal bEditProfile As Boolean, ByVal bViewDocument As Boolean, ByVal bRetrieveDocument As Boolean, ByVal bEditContent As Boolean, ByVal bCopy As Boolean, ByVal bDelete As Boolean, ByVal bAccessControl As Boolean, ByVal bViewPublishedOnly As Boolean)
End Interface

Public Interface IBackendSecurity
    ''' <summary>
    ''' IsUser tells whether UserOrGroup holds a user or a group, since both share one type.
    ''' </summary>
    Property IsUser As Boolean
    Property Trustee As IBackendTrustee
    Property UserOrGroup As IBackendUserGroup
    ReadOnly Property DisplayName As String
End Interface

''' <summary>
''' A named rights set: an ID, a description and the trustee rights it grants.
''' </summary>
Public Interface IBackendRightsTemplate
    Property Description As String
    Property TemplateID As Integer
    Property Trustee As IBackendTrustee
End Interface
