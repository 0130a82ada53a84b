Imports Galtarix.ReleaseLib

''' <summary>
''' Run-time release data. Logger.InitReleaseData stores one, and LogAscent prefers it over
''' setup data when both are set.
''' </summary>
Public Interface IReleaseDataNet
	''' <summary>
	''' Two copy members exist: this one takes no destination, while CopyGaltarixPDFFileToPath takes
	''' the target path from the caller.
	''' </summary>
	Sub CopyGaltarixPDFFile()
	Sub CopyGaltarixPDFFileToPath(pathName As String)
	ReadOnly Property BatchClassDescription As String
	ReadOnly Property BatchClassID As Integer
	ReadOnly Property BatchClassName As String
	ReadOnly Property BatchDescription As String
       ReadOnly Property BatchName As String
       ReadOnly Property ConnectString As String
       ReadOnly Property ContextID As Integer
       ''' <summary>
       ''' This property takes a name and is writable, so implementations hold one string per name
       ''' that callers can both read and assign.
       ''' </summary>
       Property DocumentCustomStorageString(name As String) As String
       Sub DoneWithContext()
       ReadOnly Property DocClassID As Integer
       ReadOnly Property DocClassName As String
       ReadOnly Property ImageFilePath As String
	ReadOnly Property CustomProperties As CustomPropertiesAdapter
	ReadOnly Property ImageFiles As ImageFilesAdapter
	ReadOnly Property TextFiles As TextFilesAdapter
	ReadOnly Property Values As ValuesAdapter
	ReadOnly Property GaltarixPDFFileName As String
	ReadOnly Property GaltarixPDFPath As String
	ReadOnly Property GaltarixPDFReleaseScriptEnabled As Boolean
	''' <summary>
	''' Logger sends messages here in pieces of at most 800 characters, each after the first
	''' prefixed "Message Continued: ".
	''' </summary>
	Sub LogError(err1 As Integer, err2 As Integer, err3 As Integer, errorMessage As String, codeModule As String, lineNumber As Integer)
       ReadOnly Property Name As String
       ReadOnly Property Password As String
       ''' <summary>
       ''' This is one of only two writable properties on the interface, the other being
       ''' DocumentCustomStorageString; every other property is read-only.
       ''' </summary>
       Property RepositoryDocumentID As String
       ReadOnly Property RowSeparator As String
       Sub SendMessage(messageString As String, errorNumber As Integer, infoRet As KfxInfoReturnValue)
       ReadOnly Property ServicePackVersion As Integer
       ''' <summary>
       ''' SetContext is the only member here that takes a context ID, while the ContextID property
       ''' itself is read-only.
       ''' </summary>
       Sub SetContext(ContextID As Integer)
       ReadOnly Property StorageType As KfxStorageType
       ReadOnly Property TableName As String
       ReadOnly Property TextFilePath As String
       ReadOnly Property UniqueDocumentID As Integer
       ''' <summary>
       ''' This is typed as Integer rather than Boolean like GaltarixPDFReleaseScriptEnabled, so
       ''' callers test it as a number.
       ''' </summary>
       ReadOnly Property UseOriginalFileNames As Integer
       ReadOnly Property UserName As String
   End Interface
