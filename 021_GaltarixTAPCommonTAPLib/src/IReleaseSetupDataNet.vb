' Defines the release setup object a release script works with: batch and document class identity,
' index and batch fields, links, custom properties, image, PDF and text output settings, and
' connection credentials. Logger holds one of these, set by InitReleaseSetupData, and sends error
' entries to its LogError when no release data object has been set.
Imports Galtarix.ReleaseLib

Public Interface IReleaseSetupDataNet
       Property _Separators As Integer
	Sub Apply()
       ReadOnly Property BatchClassDescription As String
       ReadOnly Property BatchClassID As Integer
       ReadOnly Property BatchClassName As String
       ReadOnly Property BatchClassSupportsNonImageFiles As Integer
       ReadOnly Property IBatchFieldsNet As BatchFieldsAdapter
       ReadOnly Property BatchVariableNames As Object
       Property ConnectString As String
       ReadOnly Property CustomProperties As CustomPropertiesAdapter
       ReadOnly Property DocClassID As Integer
       ReadOnly Property DocClassName As String
       ReadOnly Property ExternalBatchClassID As Integer
       Property ImageFilePath As String
	Property ImageType As AC_IMAGE_TYPE
	ReadOnly Property ImageTypes As Object
	ReadOnly Property IndexFields As IndexFieldsAdapter
	ReadOnly Property GaltarixPDFDocClassEnabled As Integer
       Property GaltarixPDFPath As String
       Property GaltarixPDFReleaseScriptEnabled As Boolean
       ReadOnly Property Links As LinksAdapter
       ''' <summary>
       ''' Logger calls this with its error number as err1 and zero for err2, err3 and lineNumber.
       ''' Each call carries at most 800 characters of message text, plus any "Message Continued: "
       ''' prefix. codeModule is the assembly name, a colon, then the caller method.
       ''' </summary>
       Sub LogError(err1 As Integer, err2 As Integer, err3 As Integer, errorMessage As String, codeModule As String, lineNumber As Integer)
       Property Name As String
       ReadOnly Property [New] As Integer
       Property Password As String
       Sub Refresh(Optional doTransaction As Integer = 1)
       ReadOnly Property RowSeparator As String
       ReadOnly Property ServicePackVersion As Integer
       Property SkipFirstPage As Integer
       Property StorageType As KfxStorageType
       Property TableName As String
       ReadOnly Property TextFileEnabled As Integer
       Property TextFilePath As String
	ReadOnly Property UseOriginalFileNames As Integer
	Property UserName As String
End Interface
