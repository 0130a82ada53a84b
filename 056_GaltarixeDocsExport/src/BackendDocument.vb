Imports Galtarix.eDocs.ConnectorInterface

''' <summary>
''' A document to release: its profile properties, trustees and files, and how the back end
''' treats an existing one.
''' </summary>
Public Class BackendDocument
    Implements IBackendDocument

    ''' <summary>
    ''' DocumentNumber and VersionNumber default to 0, and the string properties default to Nothing.
    ''' </summary>
    Public Property DocumentNumber As Integer Implements IBackendDocument.DocumentNumber
    Public Property Name As String Implements IBackendDocument.Name
    Public Property Author As String Implements IBackendDocument.Author
    Public Property Typist As String Implements IBackendDocument.Typist
    Public Property Billable As String Implements IBackendDocument.Billable
    Public Property VersionNumber As Integer Implements IBackendDocument.VersionNumber
    Public Property VersionLabel As String Implements IBackendDocument.VersionLabel
    ''' <summary>
    ''' The list is created with the object and the property is read-only, so it is never Nothing
    ''' and callers add to it rather than replacing it.
    ''' </summary>
    Public ReadOnly Property Propeties As New List(Of IBackendProperty) Implements IBackendDocument.Propeties
    ''' <summary>
    ''' Starts as an empty list but is settable, so callers may replace it, including with Nothing.
    ''' </summary>
    Public Property Trustees As New List(Of IBackendSecurity) Implements IBackendDocument.Trustees
    ''' <summary>
    ''' Created empty and read-only, like Propeties; each file is added as a BackendDocumentPart.
    ''' </summary>
    Public ReadOnly Property DocumentParts As New List(Of IBackendDocumentPart) Implements IBackendDocument.DocumentParts
    Public Property AddNewKeywords As Boolean Implements IBackendDocument.AddNewKeywords
    ''' <summary>
    ''' Left unset, this is asVersion, the enum's 0 value.
    ''' </summary>
    Public Property DuplicateDocument As DocumentDuplicationMode Implements IBackendDocument.DuplicateDocument
    Public Property PublishDocs As Boolean Implements IBackendDocument.PublishDocs
    Public Property SendToRM As Boolean Implements IBackendDocument.SendToRM
    Public Property EnableContentSearch As Boolean Implements IBackendDocument.EnableContentSearch
    Public Property SecondaryImageType As String Implements IBackendDocument.SecondaryImageType
End Class

''' <summary>
''' One file of a document: the main content ("DOCUMENT") or an attachment.
''' </summary>
Public Class BackendDocumentPart
    Implements IBackendDocumentPart

    ''' <summary>
    ''' A plain holder; SourcePath is the file to send and ReleaseAs is the part's role.
    ''' </summary>
    Public Property IsImage As Boolean Implements IBackendDocumentPart.IsImage
    Public Property SourcePath As String Implements IBackendDocumentPart.SourcePath
    Public Property ReleaseAs As String Implements IBackendDocumentPart.ReleaseAs
End Class
