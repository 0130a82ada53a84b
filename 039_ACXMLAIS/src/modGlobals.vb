''' <summary>
''' The string constants below must match the element and attribute names in the XML files exactly.
''' Renaming one stops existing files from being read.
''' </summary>
Public Module modGlobals
	'-------------------------------------------------------------------------------
	' Classes and functions that are used by both the XML AI import server and
	' DWR folder plugins.
	'-------------------------------------------------------------------------------

	'---------------------------------------------------------------------------
	' Constants
	'---------------------------------------------------------------------------

	' Default absolute path and name of the XML defaults ini file
	Public Const CL_XMLFILE_DEFAULT As String = ".\AutoImp.xml"

	' Default absolute path/file name of error log
	Public Const CL_LOGFILE_DEFAULT As String = "C:\ACXMLAIL.TXT"

	' Default absolute path of polling directory
	Public Const CL_POLLDIR_DEFAULT As String = "C:\ACXMLAID"

	' Default absolute path of control directory
	Public Const CL_CONTROLDIR_DEFAULT As String = "C:\ACXMLAIC"

	' Default absolute path of SUCCESS directory
	Public Const CL_MOVESUCCESSDIR_DEFAULT As String = "C:\ACXMLAI\SUCCESS"

	' Default absolute path of ERRORS directory
	Public Const CL_MOVEERRORDIR_DEFAULT As String = "C:\ACXMLAI\ERRORS"

	' Default absolute path of daily logging directory
	' If this directory is specified, then a daily log is 
	' generated based on the file name format "MinimumFileName.yyyymmdd.log"
	' where "MinimumFileName" is the MinimumLogFileName setting in the 
	' configuration INI file. 
	' If no LogMonthlyDirectory is specified, then the default value
	' is used. 
	' If LogMonthlyDirectory is specified as "[None]", then no daily 
	' log is generated. 
	Public Const CL_LOGMONTHLYDIR_DEFAULT As String = "C:\ACXMLAIL"

	' Base AI error number.
	Public Const g_lErrorBase As Short = 9000

	' Base AI event number.
	Public Const g_lEventBase As Short = 2000

	' Last AI error code.
	Public Const KfxAIErrLast As Short = 31


	'-------------------------------------------------------------------------------
	' Name and nested element names in XML file
	'-------------------------------------------------------------------------------

	' Attributes
	Public Const CL_KfxDWRName As String = "Name"
	''' <summary>
	''' clsBatchElement reads these as attributes of the Batch element, looking them up by name each
	''' time a property is read.
	''' </summary>
	Public Const CL_KfxDWRBatchClassName As String = "BatchClassName"
	Public Const CL_KfxDWRDescription As String = "Description"
	Public Const CL_KfxDWRPriority As String = "Priority"
	''' <summary>
	''' Processed is the only attribute here that shown code writes back to the XML, through
	''' clsBatchElement.Processed.
	''' </summary>
	Public Const CL_KfxDWRProcessed As String = "Processed"
	Public Const CL_KfxDWRErrorCode As String = "ErrorCode"
	Public Const CL_KfxDWRErrorMessage As String = "ErrorMessage"

	''' <summary>
	''' Each plural name is a container element, and the singular name is its repeated child.
	''' Lookups find the container first, then all matching children inside it.
	''' </summary>
	Public Const CL_KfxDWRBatchFields As String = "BatchFields"
	Public Const CL_KfxDWRBatchField As String = "BatchField"
	Public Const CL_KfxDWRExpectedBatchTotals As String = "ExpectedBatchTotals"
	Public Const CL_KfxDWRExpectedBatchTotal As String = "ExpectedBatchTotal"
	''' <summary>
	''' clsBatchElement.DocumentPages also hard-codes the path "Documents/Document/Pages/Page", so
	''' changing these four values does not change that lookup.
	''' </summary>
	Public Const CL_KfxDWRDocuments As String = "Documents"
	Public Const CL_KfxDWRDocument As String = "Document"
	Public Const CL_KfxDWRPages As String = "Pages"
	Public Const CL_KfxDWRPage As String = "Page"

	Public Const CL_KfxDWRValue As String = "Value"
	Public Const CL_KfxDWRFormTypeName As String = "FormTypeName"

	Public Const CL_KfxDWRIndexFields As String = "IndexFields"
	Public Const CL_KfxDWRIndexField As String = "IndexField"

	Public Const CL_KfxDWRLastErrorCode As String = "LastErrorCode"
	Public Const CL_KfxDWRLastErrorMessage As String = "LastErrorMessage"
	Public Const CL_KfxDWRUserID As String = "UserID"
	Public Const CL_KfxDWRPassword As String = "Password"
	Public Const CL_KfxDWRDeleteBatchOnError As String = "DeleteBatchOnError"
	Public Const CL_KfxDWRLogFileName As String = "LogFileName"

	Public Const CL_KfxDWRBatches As String = "Batches"
	Public Const CL_KfxDWRBatch As String = "Batch"

	Public Const CL_KfxDWRImportFileName As String = "ImportFileName"
	Public Const CL_KfxDWROriginalFileName As String = "OriginalFileName"
	Public Const CL_KfxDWREnableAutomaticSeparationAndFormID As String = "EnableAutomaticSeparationAndFormID"
	''' <summary>
	''' Only applied when the attribute is present. The value is then joined to the XML path and
	''' prefixed to every page's ImportFileName.
	''' </summary>
	Public Const CL_KfxDWRRelativeImageFilePath As String = "RelativeImageFilePath"

	Public Const CL_KfxDWRFolders As String = "Folders"
	Public Const CL_KfxDWRFolder As String = "Folder"
	Public Const CL_KfxDWRFolderClassName As String = "FolderClassName"

	Public Const CL_KfxDWRTables As String = "Tables"
	Public Const CL_KfxDWRTable As String = "Table"
	Public Const CL_KfxDWRTableRows As String = "TableRows"
	Public Const CL_KfxDWRTableRow As String = "TableRow"

	''' <summary>
	''' Read as a Boolean attribute of the Batch element.
	''' </summary>
	Public Const CL_KfxDWREnableSingleDocProcessing As String = "EnableSingleDocProcessing"


	'-------------------------------------------------------------------------------
	' Enums
	'-------------------------------------------------------------------------------

	' Error codes
	Public Enum KfxAIErr
		''' <summary>
		''' Error values run from 1 to 31 with no gaps. KfxAIErrLast holds 31, the highest value, so
		''' a new code past it leaves that constant behind.
		''' </summary>
		KfxAIErrNoFieldName = 1 ' There is no Name attribute in a BatchField element

		KfxAIErrBadFieldValue = 2 ' The value for a field is bad or missing
		KfxAIErrReqBatchField = 3 ' A required batch field is missing
		KfxAIErrReqExpBatchTotal = 4 ' A required expected batch total field is missing
		KfxAIErrXmlFormat = 5 ' The XML file is badly formatted
		KfxAIErrSystem = 6 ' The system is having problems

		KfxAIErrNoUser = 7 ' No user given or logon failed
		KfxAIErrUserNotPriv = 8 ' User is not privileged

		KfxAIErrNoPages = 9 ' No pages were found
		KfxAIErrBadPriority = 10 ' Priority value is out of range
		KfxAIErrNoBatchClass = 11 ' The current batch class has no entries

		KfxAIErrDupBatchName = 12 ' Batch name is a duplicate of an exising one
		KfxAIErrBadBatchName = 13 ' Batch name is in an invalid format
		KfxAIErrBadBatchDesc = 14 ' Batch description is too long

		KfxAIErrXMLFile = 15 ' Invalid path/file name
		KfxAIErrLogFile = 16 ' Invalid path/file name
		KfxAIErrEmptyDocs = 17 ' Empty documents were created

		KfxAIErrBadForm = 18 ' Invalid form type name
		KfxAIErrBadFileName = 19 ' Invalid file name
		KfxAIErrBadFileFormat = 20 ' File is not of the right type (only affects image file)

		KfxAIErrCreateSuccessDir = 21 ' Unable to create success directory
		KfxAIErrCreateErrorDir = 22 ' Unable to create error directory

		KfxAIErrCreatePollingDir = 23 ' Unable to create polling directory
		KfxAIErrCreateControlDir = 24 ' Unable to create control directory

		KfxAIErrMoveFile = 25 ' Unable to move a file
		KfxAIErrDeleteFile = 26 ' Unable to delete a file

		KfxAIErrAppExiting = 27 ' Application is exiting

		KfxAIErrIllegalOriginalFileName = 28 ' Invalid OriginalFileName.

		KfxAIErrBadFolderClass = 29 ' Unable to find the folder class.

		KfxAIErrNoTableName = 30  ' Table does not have 'Name' attribute

		KfxAIErrNotPrivileged = 31 ' Windows account is not privileged or accout updated with invalid password.

	End Enum

	' Event codes
	Public Enum KfxAIEvent
		''' <summary>
		''' Event values are not consecutive: 12 to 14 are not defined here. Code cannot treat every
		''' number between 9 and 15 as a defined event.
		''' </summary>
		KfxAIEventError = 9 ' An error has occurred

		KfxAIEventLogOpened = 10 ' A log file was opened
		KfxAIEventLogClosed = 11 ' A log file was closed

		KfxAIEventFolderClosed = 15 ' A folder has been closed
	End Enum
End Module
