''' <summary>
''' Represent the information about the document part of the document.
''' </summary>
Public Interface IBackendDocumentPart

    ''' <summary>
    ''' Gets or sets SourcePath.
    ''' </summary>
    Property SourcePath() As String

    ''' <summary>
    ''' Gets or sets SourceFileName.
    ''' </summary>
    Property SourceFileName() As String

    ''' <summary>
    ''' Gets or sets Extension.
    ''' </summary>
    Property Extension() As String

    ''' <summary>
    ''' Gets or sets IsSingleImageOrEdoc.
    ''' </summary>
    Property IsSingleImageOrEDoc() As Boolean

    ''' <summary>
    ''' Gets or sets DocType.
    ''' </summary>
    Property DocType() As DocumentType
End Interface
