' Represents one page: its file name and extension, order numbers, endorsing string, image address
' and position data. It links to its Document and offers settable Rejected, Note, OriginalFileName
' and Color.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC6E-EB60-11E1-9374-005056C00008")> _
Public Interface IPage

    ReadOnly Property FileName() As String

    ReadOnly Property OrderNumber() As Integer

    Property Rejected() As Boolean

    Property Note() As String

    ''' <summary>
    ''' The target document is required; oNextPage is optional, ByRef and defaults to Nothing.
    ''' </summary>
    Sub MoveToDocument(ByRef oDocument As IDocument, Optional ByRef oNextPage As IPage = Nothing)

    ''' <summary>
    ''' Takes only the optional next page, since a loose page has no target document.
    ''' </summary>
    Sub MoveToLoose(Optional ByRef oNextPage As IPage = Nothing)

    Property OriginalFileName() As String

    ReadOnly Property Extension() As String

    ReadOnly Property EndorsingString() As String

    ReadOnly Property ImageAddress() As String

    ReadOnly Property RollNumber() As Integer

    ReadOnly Property RegistrationConfidence() As Integer

    ReadOnly Property ID() As Integer

    ReadOnly Property Document() As IDocument

    ReadOnly Property ImportOrderNumber() As Integer

    ReadOnly Property PageGUID() As String

    Property Color() As Boolean

    ReadOnly Property IsFront() As Boolean

End Interface
