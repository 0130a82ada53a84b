' Exposes one document of a batch: its class and form type, pages, index fields, tables, custom
' properties, status flags and note. It also links up to its Folder and Batch. MoveToBatch and
' MoveToFolder relocate the document, and each takes an optional ByRef next document that defaults
' to Nothing. FormType, Rejected, Note, Validated, Verified, AutoIndexed and Caption are the
' settable state.
Imports System.Runtime.InteropServices
<ComVisible(True), _
InterfaceType(ComInterfaceType.InterfaceIsDual), _
Guid("F797DC4A-EB60-11E1-9374-005056C00008")> _
Public Interface IDocument
    WriteOnly Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase

    ReadOnly Property ClassName() As String

    ReadOnly Property ClassID() As Integer

    ReadOnly Property FormName() As String

    ReadOnly Property UniqueID() As Integer

    ReadOnly Property OrderNumber() As Integer

    ReadOnly Property PageCount() As Integer

    ''' <summary>
    ''' oNextDocument is optional and defaults to Nothing; being ByRef, it lets the implementation
    ''' reassign the caller's variable.
    ''' </summary>
    Sub MoveToBatch(Optional ByRef oNextDocument As IDocument = Nothing)

    ''' <summary>
    ''' oFolder is required, and only the next-document argument may be omitted.
    ''' </summary>
    Sub MoveToFolder(ByRef oFolder As IFolder, Optional ByRef oNextDocument As IDocument = Nothing)

    ReadOnly Property Pages() As IPages

    ReadOnly Property ActivePage() As IPage

    ReadOnly Property IndexFieldCount() As Integer

    ReadOnly Property IndexFields() As IIndexFields

    ReadOnly Property ActiveIndexField() As IIndexField

    ReadOnly Property CustomPropertyCount() As Integer

    ReadOnly Property CustomProperties() As ICustomProperties

    Property Rejected() As Boolean

    Property Note() As String

    ReadOnly Property FormIDConfidence() As Integer

    ReadOnly Property FormIDDifference() As Integer

    ReadOnly Property ID() As Integer

    Property FormType() As IFormType

    ReadOnly Property AsnReleaseScripts() As IAsnReleaseScripts

    ''' <summary>
    ''' strParam defaults to the empty string when omitted, and the plugin's result comes back as a
    ''' String.
    ''' </summary>
    Function RunValidationPlugin(ByVal strName As String, Optional ByVal strParam As String = "") As String

    Property Validated() As Boolean

    Property Verified() As Boolean

    Property AutoIndexed() As Boolean

    ReadOnly Property Tables() As ITables

    ReadOnly Property Folder() As IFolder

    ReadOnly Property Batch() As IBatch

    ReadOnly Property BatchDocGUID() As String

    Sub UpdateCustomStorageStrings(ByVal oData As Galtarix.Capture.SDK.Data.IBulkUpdateDataColl)
    Property Caption() As String
End Interface
