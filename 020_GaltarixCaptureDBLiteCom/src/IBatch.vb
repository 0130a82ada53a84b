' Declares the dual COM interface for a single batch. It exposes read-only details such as IDs,
' name, class, state, dates, directories and image file paths. It also declares operations to
' open, close, export and import XML, generate document IDs, validate, delete, recall and create
' child batches. State, queue and hint arguments are plain Integers, and Optional defaults are
' recorded in the type information so late-bound callers may omit them.
Imports System.Runtime.InteropServices
Imports Galtarix.Collection
Imports Galtarix.Capture.DBLiteOptCom

''' <summary>
''' A dual interface can be called through its vtable or late-bound through IDispatch.
''' </summary>
<Guid("7b3f7c4b-88c7-4e8a-9006-d72209041a9e")> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<ComVisible(True)>
Public Interface IBatch
   ReadOnly Property PubBatchDefID() As Integer
   ReadOnly Property BatchId() As Integer
   ReadOnly Property LastPublishedDate() As String
   ReadOnly Property DocumentCount() As Integer
   ReadOnly Property Name() As String
   ReadOnly Property BatchClassName() As String
   ReadOnly Property CreateDate() As String
   ReadOnly Property ProcessID() As Integer
   ReadOnly Property StationID() As String
   ReadOnly Property Priority() As Integer
   ReadOnly Property ExternalBatchID() As Integer
   ReadOnly Property State() As Integer
   ReadOnly Property ImageDir() As String
   ReadOnly Property OCRDir() As String
   ReadOnly Property ImageFile(ByVal nImageID As Integer) As String
   ReadOnly Property BitonalImageFile(ByVal nImageID As Integer) As String
   ReadOnly Property ImageFileWithExt(ByVal nImageID As Integer, ByVal strExt As String) As String
   ReadOnly Property BatchGUID() As String
   Sub BatchOpen(ByVal nRequestingProcessId As Integer)
   Function CustomPublishedDataFolder(ByVal strModuleID As String) As String
   ''' <summary>
   ''' The new state, queue and error code are plain Integers, so clients pass numbers rather than
   ''' SDK enum types.
   ''' </summary>
   Sub BatchClose(ByVal eNewState As Integer, ByVal eQueue As Integer, _
                  ByVal nErrorCode As Integer, ByVal strErrorText As String)

   Sub XMLExport(ByVal strXMLRuntimeFileName As String, _
                 Optional ByVal strXMLSetupFileName As String = "")

   ''' <summary>
   ''' nFirstDoc is required, while an omitted nLastDoc arrives as -1.
   ''' </summary>
   Sub XMLExportDocuments(ByVal strXMLRuntimeFileName As String, _
                          ByVal nFirstDoc As Integer, _
                          Optional ByVal nLastDoc As Integer = -1)

   Sub XMLExportBatchOnly(ByVal strXMLRuntimeFileName As String, _
                          Optional ByVal strXMLSetupFileName As String = "")

   Sub XMLImport(ByVal strXMLRuntimeFileName As String)

   ''' <summary>
   ''' Both document bounds may be omitted, and each then arrives as -1.
   ''' </summary>
   Sub XMLImportDocuments(ByVal strXMLRuntimeFileName As String, _
                          Optional ByVal nFirstDoc As Integer = -1, _
                          Optional ByVal nLastDoc As Integer = -1)

   Sub XMLImportBatchOnly(ByVal strXMLRuntimeFileName As String)

   Function GenerateDocumentUniqueID() As Short
   Function GenerateDocumentUniqueID2() As Integer

   ''' <summary>
   ''' Both collections are Optional ByRef and default to Nothing, so a caller may pass either, both
   ''' or neither.
   ''' </summary>
   Function ValidityCheck(Optional ByRef oErrorCollection As IKfxCollection = Nothing, _
                          Optional ByRef oWarningCollection As IKfxCollection = Nothing) As Boolean
   Sub Refresh()
   Sub BatchDelete()
   Function ExtractSetupACDataElement(ByVal nHints As Integer) As IACDataElement
   Function ExtractRuntimeACDataElement(ByVal nHints As Integer) As IACDataElement
   Function ChildBatchCreate(Optional ByVal strBatchName As String = "") As IBatch
   Function ChildBatchCreate2(Optional ByVal strBatchName As String = "", _
                                        Optional ByVal strGUID As String = "") As IBatch

   Sub BatchCloseWithModuleID(ByVal strModuleID As String, _
                              ByVal eNewState As Integer)

   Function ChildBatchCreateWithBatchClass(ByVal strBatchClassName As String, _
                                           Optional ByVal strBatchName As String = "") As IBatch

   Function ChildBatchCreateWithBatchClass2(ByVal strBatchClassName As String, _
                                    Optional ByVal strBatchName As String = "", _
                                    Optional ByVal strGUID As String = "") As IBatch

   Sub BatchRecall()
   ''' <summary>
   ''' Write-only with no getter, so COM clients can set it but cannot read it back.
   ''' </summary>
   WriteOnly Property Reserved01() As Integer
   ReadOnly Property ScanStationID() As String
   ReadOnly Property ScanUser() As String
   ReadOnly Property HasError() As Boolean
   ReadOnly Property BatchFieldValue() As String
End Interface
