Imports System.Collections
Imports System.Runtime.InteropServices
Imports Galtarix.Collection
Imports Galtarix.Capture.DBLiteOptCom

''' <summary>COM face of a batch: every member passes the call on to the .NET batch.</summary>
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
<Guid("c991e378-09e1-4708-952d-457903302d06")> _
<ProgId("Galtarix.DBLite.Batch")> _
Public Class Batch
   Implements IBatch

   ''' <summary>
   ''' The wrapped .NET batch that every member reads from or calls into. It is set once in the
   ''' constructor and never replaced. Nothing checks it for Nothing, so a wrapper built around
   ''' Nothing throws on first use of any member.
   ''' </summary>
   Private ReadOnly m_oBatch As Galtarix.Capture.SDK.CustomModule.IBatch

   ''' <summary>
   ''' Friend, so only code in this assembly can construct a wrapper. Child batches created through
   ''' this class reach COM callers by way of Utility.CreateBatch rather than through this
   ''' constructor.
   ''' </summary>
   Friend Sub New(ByVal oBatch As Galtarix.Capture.SDK.CustomModule.IBatch)
      MyBase.New()
      m_oBatch = oBatch
   End Sub

   ''' <summary>
   ''' Friend, so it stays out of the COM surface. It lets code in this assembly reach the wrapped
   ''' batch directly, for example to hand it to other SDK calls that need the .NET type.
   ''' </summary>
   Friend ReadOnly Property UnderlyingObject() As Galtarix.Capture.SDK.CustomModule.IBatch
      Get
         Return m_oBatch
      End Get
   End Property

   Public ReadOnly Property PubBatchDefID() As Integer Implements IBatch.PubBatchDefID
      Get
         Return m_oBatch.PubBatchDefID
      End Get
   End Property

   Public ReadOnly Property BatchId() As Integer Implements IBatch.BatchId
      Get
         Return m_oBatch.BatchId
      End Get
   End Property

   Public ReadOnly Property LastPublishedDate() As String Implements IBatch.LastPublishedDate
      Get
         Return m_oBatch.LastPublishedDate
      End Get
   End Property

   Public ReadOnly Property DocumentCount() As Integer Implements IBatch.DocumentCount
      Get
         Return m_oBatch.DocumentCount
      End Get
   End Property

   Public ReadOnly Property Name() As String Implements IBatch.Name
      Get
         Return m_oBatch.Name
      End Get
   End Property

   Public ReadOnly Property BatchClassName() As String Implements IBatch.BatchClassName
      Get
         Return m_oBatch.BatchClassName
      End Get
   End Property

   Public ReadOnly Property CreateDate() As String Implements IBatch.CreateDate
      Get
         Return m_oBatch.CreateDate
      End Get
   End Property

   Public ReadOnly Property ProcessID() As Integer Implements IBatch.ProcessID
      Get
         Return m_oBatch.ProcessID
      End Get
   End Property

   Public ReadOnly Property StationID() As String Implements IBatch.StationID
      Get
         Return m_oBatch.StationID
      End Get
   End Property

   Public ReadOnly Property Priority() As Integer Implements IBatch.Priority
      Get
         Return m_oBatch.Priority
      End Get
   End Property

   Public ReadOnly Property ExternalBatchID() As Integer Implements IBatch.ExternalBatchID
      Get
         Return m_oBatch.ExternalBatchID
      End Get
   End Property

   Public ReadOnly Property State() As Integer Implements IBatch.State
      Get
         Return m_oBatch.State
      End Get
   End Property

   Public ReadOnly Property ImageDir() As String Implements IBatch.ImageDir
      Get
         Return m_oBatch.ImageDir
      End Get
   End Property

   Public ReadOnly Property OCRDir() As String Implements IBatch.OCRDir
      Get
         Return m_oBatch.OCRDir
      End Get
   End Property

   ''' <summary>
   ''' The wrapped batch exposes this indexed value as an accessor method named get_ImageFile, so it
   ''' is called as a method here. The same pattern applies to the next two image file properties.
   ''' </summary>
   Public ReadOnly Property ImageFile(ByVal nImageID As Integer) As String Implements IBatch.ImageFile
      Get
         Return m_oBatch.get_ImageFile(nImageID)
      End Get
   End Property

   Public ReadOnly Property BitonalImageFile(ByVal nImageID As Integer) As String Implements IBatch.BitonalImageFile
      Get
         Return m_oBatch.get_BitonalImageFile(nImageID)
      End Get
   End Property

   ''' <summary>
   ''' The image ID and the extension string are passed on unchanged. Building the path is left
   ''' entirely to the wrapped batch.
   ''' </summary>
   Public ReadOnly Property ImageFileWithExt(ByVal nImageID As Integer, ByVal strExt As String) As String Implements IBatch.ImageFileWithExt
      Get
         Return m_oBatch.get_ImageFileWithExt(nImageID, strExt)
      End Get
   End Property

   Public ReadOnly Property BatchGUID() As String Implements IBatch.BatchGUID
      Get
         Return m_oBatch.BatchGUID
      End Get
   End Property

   Public Sub BatchOpen(ByVal nRequestingProcessId As Integer) Implements IBatch.BatchOpen
      m_oBatch.BatchOpen(nRequestingProcessId)
   End Sub

   Public Function CustomPublishedDataFolder(ByVal strModuleID As String) As String Implements IBatch.CustomPublishedDataFolder
      Return m_oBatch.CustomPublishedDataFolder(strModuleID)
   End Function

   Public Sub BatchClose(ByVal eNewState As Integer, ByVal eQueue As Integer, ByVal nErrorCode As Integer, ByVal strErrorText As String) Implements IBatch.BatchClose
      ' COM callers pass the new state and the queue as plain integers. CType turns them into the
      ' SDK enum types without checking that the value is a defined member, so an undefined number
      ' reaches the wrapped batch as is.
      m_oBatch.BatchClose(CType(eNewState, Galtarix.Capture.SDK.CustomModule.KfxDbState), CType(eQueue, Galtarix.Capture.SDK.CustomModule.KfxDbQueue), nErrorCode, strErrorText)
   End Sub

   ''' <summary>
   ''' When the caller omits the setup file name, the empty default is passed along as it stands.
   ''' This wrapper gives it no special meaning.
   ''' </summary>
   Public Sub XMLExport(ByVal strXMLRuntimeFileName As String, Optional ByVal strXMLSetupFileName As String = "") Implements IBatch.XMLExport
      m_oBatch.XMLExport(strXMLRuntimeFileName, strXMLSetupFileName)
   End Sub

   ''' <summary>
   ''' When the last document is omitted it arrives as -1. That value is forwarded untouched, so how
   ''' -1 is treated is decided by the wrapped batch.
   ''' </summary>
   Public Sub XMLExportDocuments(ByVal strXMLRuntimeFileName As String, ByVal nFirstDoc As Integer, Optional ByVal nLastDoc As Integer = -1) Implements IBatch.XMLExportDocuments
      m_oBatch.XMLExportDocuments(strXMLRuntimeFileName, nFirstDoc, nLastDoc)
   End Sub

   Public Sub XMLExportBatchOnly(ByVal strXMLRuntimeFileName As String, Optional ByVal strXMLSetupFileName As String = "") Implements IBatch.XMLExportBatchOnly
      m_oBatch.XMLExportBatchOnly(strXMLRuntimeFileName, strXMLSetupFileName)
   End Sub

   Public Sub XMLImport(ByVal strXMLRuntimeFileName As String) Implements IBatch.XMLImport
      m_oBatch.XMLImport(strXMLRuntimeFileName)
   End Sub

   ''' <summary>
   ''' Both document bounds default to -1 and are forwarded untouched, in the same way as
   ''' XMLExportDocuments.
   ''' </summary>
   Public Sub XMLImportDocuments(ByVal strXMLRuntimeFileName As String, Optional ByVal nFirstDoc As Integer = -1, Optional ByVal nLastDoc As Integer = -1) Implements IBatch.XMLImportDocuments
      m_oBatch.XMLImportDocuments(strXMLRuntimeFileName, nFirstDoc, nLastDoc)
   End Sub

   Public Sub XMLImportBatchOnly(ByVal strXMLRuntimeFileName As String) Implements IBatch.XMLImportBatchOnly
      m_oBatch.XMLImportBatchOnly(strXMLRuntimeFileName)
   End Sub

   ''' <summary>
   ''' Returns a Short and passes through the wrapped batch's result as it is.
   ''' GenerateDocumentUniqueID2 below is the Integer-returning counterpart.
   ''' </summary>
   Public Function GenerateDocumentUniqueID() As Short Implements IBatch.GenerateDocumentUniqueID
      Return m_oBatch.GenerateDocumentUniqueID()
   End Function

   Public Function GenerateDocumentUniqueID2() As Integer Implements IBatch.GenerateDocumentUniqueID2
      Return m_oBatch.GenerateDocumentUniqueID2()
   End Function

   ''' <summary>The errors and warnings come back as collections of their messages, keyed as the batch keyed them.</summary>
   Public Function ValidityCheck(Optional ByRef oErrorCollection As IKfxCollection = Nothing, Optional ByRef oWarningCollection As IKfxCollection = Nothing) As Boolean Implements IBatch.ValidityCheck
      ' Fresh, empty tables are created on every call, so nothing from an earlier check can leak
      ' into this one.
      Dim oErrors As New Hashtable()
      Dim oWarnings As New Hashtable()
      ' The wrapped batch fills both tables during this call. They must be populated before the
      ' conversions below, which only read them.
      Dim bValid As Boolean = m_oBatch.ValidityCheck(oErrors, oWarnings)
      ' Both ByRef arguments are always overwritten, even when the caller passed in collections of
      ' its own. When there were no errors or no warnings, the caller receives an empty
      ' collection, not Nothing.
      oErrorCollection = ToKfxCollection(oErrors)
      oWarningCollection = ToKfxCollection(oWarnings)
      ' The validity result comes straight from the wrapped batch. It is not derived from whether
      ' the error table ended up empty.
      Return bValid
   End Function

   ''' <summary>
   ''' Copies each table entry into a new COM collection, using the entry's value as the item and
   ''' the key text as the collection key. Hashtable enumeration order is not defined, so the order
   ''' of items in the result is not defined either.
   ''' </summary>
   Private Shared Function ToKfxCollection(ByVal oTable As Hashtable) As IKfxCollection
      Dim oCollection As IKfxCollection = New KfxCollectionClass()
      For Each oEntry As DictionaryEntry In oTable
         ' CStr turns the key into the string key the collection needs. For example, an entry with
         ' key 7 and value "Missing field" is added as item "Missing field" under key "7".
         oCollection.Add(oEntry.Value, CStr(oEntry.Key))
      Next
      Return oCollection
   End Function

   Public Sub Refresh() Implements IBatch.Refresh
      m_oBatch.Refresh()
   End Sub

   Public Sub BatchDelete() Implements IBatch.BatchDelete
      m_oBatch.BatchDelete()
   End Sub

   Public Function ExtractSetupACDataElement(ByVal nHints As Integer) As IACDataElement Implements IBatch.ExtractSetupACDataElement
      ' Goes through WrapElement, so a missing element reaches the COM caller as Nothing rather
      ' than as a wrapper around Nothing.
      Return WrapElement(m_oBatch.ExtractSetupACDataElement(nHints))
   End Function

   Public Function ExtractRuntimeACDataElement(ByVal nHints As Integer) As IACDataElement Implements IBatch.ExtractRuntimeACDataElement
      Return WrapElement(m_oBatch.ExtractRuntimeACDataElement(nHints))
   End Function

   Private Shared Function WrapElement(ByVal oElement As Galtarix.Capture.SDK.Data.IACDataElement) As IACDataElement
      ' Without this check, callers could not test the result with Is Nothing. They would get a
      ' wrapper whose first member access throws.
      If oElement Is Nothing Then Return Nothing
      Return New ACDataElement(oElement)
   End Function

   Public Function ChildBatchCreate(Optional ByVal strBatchName As String = "") As IBatch Implements IBatch.ChildBatchCreate
      ' The new child batch is wrapped by Utility.CreateBatch before being returned, so COM
      ' callers receive the COM-facing type. The optional name defaults to an empty string, which
      ' is forwarded unchanged.
      Return Utility.CreateBatch(m_oBatch.ChildBatchCreate(strBatchName))
   End Function

   Public Function ChildBatchCreate2(Optional ByVal strBatchName As String = "", Optional ByVal strGUID As String = "") As IBatch Implements IBatch.ChildBatchCreate2
      ' Same as ChildBatchCreate, with an optional GUID string also forwarded, empty by default.
      Return Utility.CreateBatch(m_oBatch.ChildBatchCreate2(strBatchName, strGUID))
   End Function

   Public Sub BatchCloseWithModuleID(ByVal strModuleID As String, ByVal eNewState As Integer) Implements IBatch.BatchCloseWithModuleID
      ' The integer state goes through the same unchecked enum conversion as in BatchClose.
      m_oBatch.BatchCloseWithModuleID(strModuleID, CType(eNewState, Galtarix.Capture.SDK.CustomModule.KfxDbState))
   End Sub

   Public Function ChildBatchCreateWithBatchClass(ByVal strBatchClassName As String, Optional ByVal strBatchName As String = "") As IBatch Implements IBatch.ChildBatchCreateWithBatchClass
      ' Child batch creation with an explicit batch class name. The result is wrapped through
      ' Utility.CreateBatch like the other child batch methods.
      Return Utility.CreateBatch(m_oBatch.ChildBatchCreateWithBatchClass(strBatchClassName, strBatchName))
   End Function

   Public Function ChildBatchCreateWithBatchClass2(ByVal strBatchClassName As String, Optional ByVal strBatchName As String = "", Optional ByVal strGUID As String = "") As IBatch Implements IBatch.ChildBatchCreateWithBatchClass2
      Return Utility.CreateBatch(m_oBatch.ChildBatchCreateWithBatchClass2(strBatchClassName, strBatchName, strGUID))
   End Function

   Public Sub BatchRecall() Implements IBatch.BatchRecall
      m_oBatch.BatchRecall()
   End Sub

   Public WriteOnly Property Reserved01() As Integer Implements IBatch.Reserved01
      Set(ByVal Value As Integer)
         ' Write-only, so COM callers can set this value but can never read it back through the
         ' wrapper.
         m_oBatch.Reserved01 = Value
      End Set
   End Property

   Public ReadOnly Property ScanStationID() As String Implements IBatch.ScanStationID
      Get
         Return m_oBatch.ScanStationID
      End Get
   End Property

   Public ReadOnly Property ScanUser() As String Implements IBatch.ScanUser
      Get
         Return m_oBatch.ScanUser
      End Get
   End Property

   Public ReadOnly Property HasError() As Boolean Implements IBatch.HasError
      Get
         Return m_oBatch.HasError
      End Get
   End Property

   Public ReadOnly Property BatchFieldValue() As String Implements IBatch.BatchFieldValue
      Get
         Return m_oBatch.BatchFieldValue
      End Get
   End Property
End Class
