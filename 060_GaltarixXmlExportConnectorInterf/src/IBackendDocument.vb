Imports System.Collections.Generic

''' <summary>
''' IBackendDocument.
''' </summary>
Public Interface IBackendDocument

    ''' <summary>
    ''' Gets or sets ImagePath.
    ''' </summary>
    Property ImagePath() As String

    ''' <summary>
    ''' Gets or sets SchemaPath.
    ''' </summary>
    Property SchemaPath() As String

    ''' <summary>
    ''' Gets or sets XmlPath.
    ''' </summary>
    Property XmlPath() As String

    ''' <summary>
    ''' Gets or sets CustomExtension.
    ''' </summary>
    Property CustomExtension() As String

    ''' <summary>
    ''' Gets or sets OcrPath.
    ''' </summary>
    Property OcrPath() As String

    ''' <summary>
    ''' Gets or sets FileName.
    ''' </summary>
    Property FileName() As String

    ''' <summary>
    ''' Gets or sets SingleXmlFileName.
    ''' </summary>
    Property SingleXmlFileName() As String

    ''' <summary>
    ''' Gets or sets UniqueDocumentID.
    ''' </summary>
    Property UniqueDocumentID() As Integer

    ''' <summary>
    ''' Gets or sets XsltContent.
    ''' </summary>
    Property XsltContent() As String

    ''' <summary>
    ''' Gets or sets Indent.
    ''' </summary>
    Property Indent() As Boolean

    ''' <summary>
    ''' Gets or sets Encoding.
    ''' </summary>
    Property Encoding() As EncodingType

    ''' <summary>
    ''' Gets or sets IsTransformed.
    ''' </summary>
    Property IsTransformed() As Boolean

    ''' <summary>
    ''' Gets or sets IsOriginalNames.
    ''' </summary>
    Property IsOriginalNames() As Boolean

    ''' <summary>
    ''' Gets or sets mode of XML export.
    ''' </summary>
    Property SchemaType() As SchemaType

    ''' <summary>
    ''' Only the reference is read-only. The returned list can still have parts added, removed
    ''' or reordered by any caller. Each part carries its own DocType, so one document can hold
    ''' primary, secondary and OCR parts together. Nothing here states whether the list may be
    ''' empty or in what order the parts come.
    ''' </summary>
    ReadOnly Property DocumentParts() As List(Of IBackendDocumentPart)

    ''' <summary>
    ''' If true, source script, stylesheet and RuleBase will be embedded in generated xslt. Otherwise, no script/stylesheet/RuleBase will be embedded in generated xslt.
    ''' </summary>
    Property EmbeddedScriptInXSLT() As Boolean

    ''' <summary>
    ''' If true, an XML tag is not exported if the value is empty.
    ''' </summary>
    Property SkipExportingEmptyIndexFieldValue() As Boolean

    ''' <summary>
    ''' Gets or sets ProduceByteOrderMark.
    ''' </summary>
    Property ProduceByteOrderMark() As Boolean
End Interface
