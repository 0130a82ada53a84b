' Exposes one batch to COM clients: its documents, folders and loose pages, the document, folder
' and form classes they may use, batch fields and expected totals, and the active document,
' folder, page and index field. The Create methods return the new object. The WithID variants also
' take a caller-supplied GUID string.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC38-EB60-11E1-9374-005056C00008")> _
Public Interface IBatch
    ReadOnly Property Name() As String

    Property Description() As String

    ReadOnly Property ExternalID() As Integer

    ReadOnly Property ClassName() As String

    ReadOnly Property ClassID() As Integer

    ''' <summary>
    ''' oNextDocument defaults to Nothing when omitted; because it is ByRef, the implementation may
    ''' reassign the caller's variable.
    ''' </summary>
    Function CreateDocument(Optional ByRef oNextDocument As IDocument = Nothing) As IDocument

    ReadOnly Property DocumentCount() As Integer

    Sub DeleteDocument(ByRef oDocument As IDocument)

    ReadOnly Property Documents() As IDocuments

    Property ActiveDocument() As IDocument

    ReadOnly Property LoosePageCount() As Integer

    ''' <summary>
    ''' The result is an IPages collection, so callers read the imported pages through Count, Item
    ''' or For Each.
    ''' </summary>
    Function ImportFile(ByVal strFileName As String) As IPages

    ReadOnly Property LoosePages() As IPages

    Sub DeletePage(ByRef oPage As IPage)

    ReadOnly Property ActiveLoosePage() As IPage

    ReadOnly Property DocumentClasses() As IDocumentClasses

    Function CreateFolder() As IFolder

    Sub DeleteFolder(ByRef oFolder As IFolder)

    ReadOnly Property FormTypes() As IFormTypes

    Property Priority() As Integer

    ReadOnly Property PublishTime() As Date

    ReadOnly Property CreateTime() As Date

    ReadOnly Property SupportsAutomaticSeparationAndFormID() As Boolean

    Property AutomaticSeparationAndFormID() As Boolean

    Sub SetReserved01(ByVal nValue As Short)

    ReadOnly Property BatchFields() As IBatchFields

    ReadOnly Property ExpectedBatchTotals() As IExpectedBatchTotals

    Property BatchEndorsingNumber() As Integer

    Property PagesPerDoc() As Integer

    Property PagesPerBatch() As Integer

    Property DocumentsPerBatch() As Integer

    ReadOnly Property RowSeparator() As String

    Property ActiveFolder() As IFolder

    Property ActiveIndexField() As IIndexField

    ReadOnly Property FolderCount() As Integer

    Property ActivePage() As IPage

    ReadOnly Property Folders() As IFolders

    ReadOnly Property FolderClasses() As IFolderClasses

    ReadOnly Property SupportsSingleDocProcessing() As Boolean

    Property SingleDocProcessing() As Boolean

    ReadOnly Property BatchClass() As IBatchClass

    ''' <summary>
    ''' strGUID comes first because Visual Basic requires optional parameters to follow all required
    ''' ones; oNextDocument behaves as in CreateDocument.
    ''' </summary>
    Function CreateDocumentWithID(ByVal strGUID As String, Optional ByRef oNextDocument As IDocument = Nothing) As IDocument

    Function CreateFolderWithID(ByVal strGUID As String) As IFolder

    ''' <summary>
    ''' strIDs has neither ByVal nor ByRef, so Visual Basic passes it ByVal.
    ''' </summary>
    Function ImportFileWithID(ByVal strFileName As String, strIDs As String) As IPages

    ReadOnly Property BatchGUID() As String
End Interface
