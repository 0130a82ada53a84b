' Shared definitions for the server: time structures in the Win32 layout, a batch information
' record, station ids, registry value names with their defaults, database table, field and query
' text, and the names of the locks that guard shared resources. The module has no code that runs;
' other code only reads these values. Changing a constant's text changes which registry value,
' table, field or lock its users look up, and every user of that constant changes with it.
Option Strict On
Option Explicit On

Imports Galtarix.CaptureSS.ACWF.Comp_Renletec_Classes.AcComp


Module DSGlobal
	''' <summary>
	''' The fields follow the Win32 FILETIME order, low half first. Integer is signed, so the low
	''' half must be read as unsigned when the two halves are joined into one 64-bit count, or
	''' values with the top bit set come out wrong.
	''' </summary>
	Public Structure FILETIME
		Dim dwLowDateTime As Integer
		Dim dwHighDateTime As Integer
	End Structure
	
	' System time structure
	Public Structure mtypeSystemTime
		Dim wYear As Short
		Dim wMonth As Short
		Dim wDayOfWeek As Short
		Dim wDay As Short
		Dim wHour As Short
		Dim wMinute As Short
		Dim wSecond As Short
		Dim wMilliseconds As Short
	End Structure
	
	'batch information file structure
	Public Structure mtypeBIF
		''' <summary>
		''' BatchId and nProcess are 32-bit, while nState and nPriority are 16-bit. Code that reads
		''' or writes this record as a whole depends on both the widths and the order.
		''' </summary>
		Dim BatchId As Integer
		Dim nState As Short
		Dim nPriority As Short
		Dim nProcess As Integer
	End Structure
	
	'Station ids
	Public Const absPID_UNKNOWN As Short = 0
	Public Const absPID_SCAN As Short = 1
	Public Const absPID_QC As Short = 2
	Public Const absPID_FP As Short = 3
	Public Const absPID_INDEX As Short = 4
	Public Const absPID_VERIFY As Short = 5
	Public Const absPID_OCR As Short = 6
	Public Const absPID_RELEASE As Short = 7
	Public Const absPID_OPERATIONS As Short = 8
	
	'REGISTRY VALUES
	Public Const absAppServerConnections As String = "ClientIndex"
	Public Const absServerURLLocation As String = "ServerURL"
	Public Const absDefaultServerWebPage As String = "Default.asp"
	Public Const absAscentVirtualDirectory As String = "Ascent"
	
	'Constants for Table and Field names
	Public Const absTableBatch As String = "Batch"
	Public Const absTableBatchDef As String = "BatchDef"
	Public Const absTableBatchDoc As String = "BatchDocument"
	Public Const absTableBatchCatalog As String = "BatchCatalog"
	Public Const absTableKGlobal As String = "KGlobal"
	Public Const absTableDatabaseVars As String = "DatabaseVars"
	Public Const absTableQueue As String = "Queue"
	Public Const absTableBatchPage As String = "BatchPage"
	Public Const absTableImageDirCopy As String = "ImageDirCopy"
	Public Const absFieldImageDir As String = "ImageDir"
	Public Const absFieldPublishedBatchDefID As String = "PublishedBatchDefID"
	''' <summary>
	''' The query ends in "= " so the caller appends the id; appending 42 gives "... ExternalBatchID
	''' = 42".
	''' </summary>
	Public Const absQueryForBatchID As String = "SELECT * From BatchCatalog Where BatchCatalog.ExternalBatchID = "
	''' <summary>
	''' Both this count and the row query below use the same UniqueID filter. A count taken first
	''' therefore matches the rows read next, as long as the table does not change in between.
	''' </summary>
	Public Const absCountUniqueIDs As String = "SELECT Count(*) As RecCount From BatchDocument Where UniqueID <> 0"
	Public Const absQueryForUniqueID As String = "SELECT BatchID, DocID, UniqueID From BatchDocument Where UniqueID <> 0"
	Public Const absTableDocumentDef As String = "DocumentDef"
	Public Const absTableFieldDef As String = "FieldDef"
	Public Const absTableOcrOpt As String = "OcrOpt"
	Public Const absFieldDocumentDef As String = "FTDictionary"
	Public Const absFieldFieldDef As String = "Dictionary"
	Public Const absFieldOcrOpt As String = "DefDictionary"
	Public Const absFieldPdfDictionary As String = "PDFDictionary"
	
	'======DB passwords
	Public Const absDB3xPassword As String = "<DB3X_PASSWORD>"
	Public Const absDB4xPassword As String = "<DB4X_PASSWORD>"
	
	'======Server Branch
	Public Const absServerRescheduleTime As String = "RescheduleTime"
	Public Const absServerRescheduleFrequency As String = "RescheduleFrequency"
	Public Const absServerRetryTime As String = "RetryTime"
	
	'======Client Branch
	Public Const absClientLocalProcess As String = "LocalProcess"
	
	'======REGISTRY values defaults
	Public Const absDefaultLocalProcess As String = "S"
	''' <summary>
	''' These defaults are strings, the same type as the stored registry values they stand in for.
	''' </summary>
	Public Const absDefaultServerRescheduleTime As String = "2359"
	Public Const absDefaultServerRescheduleFrequency As String = "+24H"
	Public Const absDefaultServerRetryTime As String = "+24H15M"
	Public Const absDefaultServerHost As String = ""
	Public Const absDefaultServerProtocol As String = "http:"
	Public Const absDefaultServerPathName As String = ""
	Public Const absDefaultServerFileName As String = ""
	
	'Client Contstant string
	Public Const absUnattendedClientFilename As String = "UnattendedClient.exe"
	Public Const absAscentAdminFilename As String = "Admin.exe"
	Public Const absUnattendedClientStartupParameters As String = "/q"
	Public Const absCommonProgramsRegKey As String = "Common Programs"
	Public Const absCommonProgramsRegKey2 As String = "Programs"
	Public Const absAdminShortcutFile As String = "Administration.lnk"
	
	'constants to inditcates which regestry values for converting Batch records to 3X format
	Public Const absBatchRecordFileVer3x As Integer = 1
	Public Const absBatchRecordFileVer40 As Integer = 2
	Public Const absBatchRecordFileUtcTime As Integer = 3
	
	''' <summary>
	''' Each name identifies one lock. All code that guards the same resource must use the same
	''' name. Two resources that shared one name would block each other.
	''' </summary>
	Public Const absLogfileMutex As String = "ACI_LOGMESSAGE"
	Public Const absLicensefileMutex As String = "ACI_LICENSESTATUS"
	Public Const absUniqueMutex As String = "ACI_UNIQUE" ' for the unique auto-number
	Public Const absTIDMutex As String = "ACI_TID_ACCESS" ' for the TID number
	Public Const absBatchCatMutex As String = "ACI_BATCHCAT_ACCESS" ' for timeout status info
	Public Const absACISDBMutex As String = "ACI_ACISDB_ACCESS" ' for ACISDB access
	Public Const absStatsMutex As String = "ACI_STATS_ACCESS" ' for eval stats access
	Public Const absXMLMutex As String = "ACI_XMLENGINE_ACCESS" ' for XML Engine access
	
End Module
