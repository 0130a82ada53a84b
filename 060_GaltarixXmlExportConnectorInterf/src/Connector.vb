Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Xsl
Imports Galtarix.Xml.Export.Utility

''' <summary>
''' Builds and writes the XML for one exported document. m_oRoot and m_oDoc are kept for the whole
''' lifetime of the instance and are never reset. SaveXml adds a root to m_oDoc, and an XDocument
''' accepts only one root element, so each instance can serve only one document.
''' </summary>
Public Class Connector
  Implements IConnector
  ''' <summary>
  ''' This variable represents the root of Xml Document
  ''' </summary>
  ''' <remarks></remarks>
  Private m_oRoot As XElement

  ''' <summary>
  ''' The merged xml docs
  ''' </summary>
  ''' <remarks></remarks>
  Private m_oDoc As XDocument

  ''' <summary>
  ''' Row separator
  ''' </summary>
  ''' <remarks></remarks>
  Private m_strRowSeparator As String

  ''' <summary>
  ''' Encapsulates process put file/directory access with advanced retry behavior
  ''' </summary>
  ''' <remarks></remarks>
  Private m_oDirectoryUtil As IDirectoryUtil

  ''' <summary>
  ''' Utility for file access
  ''' </summary>
  ''' <remarks></remarks>
  Private m_oFileUtil As IFileUtil

  ''' <summary>
  ''' Utility for xml access
  ''' </summary>
  ''' <remarks></remarks>
  Private m_oXmlUtil As IXmlUtil

  ''' <summary>
  ''' Retry config for all file access attempts
  ''' </summary>
  ''' <remarks></remarks>
  Private m_oRetryConfig As IRetryConfig

  ''' <summary>
  ''' Group batch field or not
  ''' </summary>
  ''' <remarks></remarks>
  Private m_groupBatchFields As Boolean

  ''' <summary>
  ''' List contain galtarix value name for batch fields
  ''' </summary>
  ''' <remarks></remarks>
  Private m_galtarixValuesForBatch As New List(Of String)

  ''' <summary>
  ''' This variable represents the default Galtarix namespace
  ''' of output Xml document
  ''' </summary>
  ''' <remarks></remarks>
  Private galtarixNs As XNamespace = XNamespace.Get("www.galtarix.com")

  ''' <summary>
  ''' Holds a flag that points out whether an XSD schema is attached to the document
  ''' </summary>
  ''' <remarks></remarks>
  Private bXSD As Boolean = False

  ''' <summary>
  ''' All three utilities share the same retry settings, and removeDuplicateBatchFields switches on
  ''' batch-field grouping for the merged file.
  ''' </summary>
  Public Sub New(ByVal rowSeparator As String, ByVal oRetryConfig As IRetryConfig, Optional ByVal removeDuplicateBatchFields As Boolean = False)
    Me.m_strRowSeparator = rowSeparator
    Me.m_oRetryConfig = oRetryConfig
    Me.m_oDirectoryUtil = New DirectoryUtil(Me.m_oRetryConfig.IsRetry, Me.m_oRetryConfig.RetryNumber, Me.m_oRetryConfig.WaitTime)
    Me.m_oFileUtil = New FileUtil(Me.m_oRetryConfig.IsRetry, Me.m_oRetryConfig.RetryNumber, Me.m_oRetryConfig.WaitTime)
    Me.m_oXmlUtil = New XmlUtil(Me.m_oRetryConfig.IsRetry, Me.m_oRetryConfig.RetryNumber, Me.m_oRetryConfig.WaitTime)
    Me.m_groupBatchFields = removeDuplicateBatchFields
    ' Names are matched exactly, including case, against the Name attribute of value elements to
    ' decide which values are batch-level.
    Me.m_galtarixValuesForBatch.Add("Batch ID")
    Me.m_galtarixValuesForBatch.Add("Batch Name")
    Me.m_galtarixValuesForBatch.Add("Batch Description")
    Me.m_galtarixValuesForBatch.Add("Batch Reference ID")
    Me.m_galtarixValuesForBatch.Add("Batch Creation Date")
    Me.m_galtarixValuesForBatch.Add("Batch Creation Time")
    Me.m_galtarixValuesForBatch.Add("Batch GUID")
    Me.m_galtarixValuesForBatch.Add("Batch Creator's Station ID")
    Me.m_galtarixValuesForBatch.Add("Scan Operator's User ID")
    Me.m_galtarixValuesForBatch.Add("Scan Operator's Station ID")
    Me.m_galtarixValuesForBatch.Add("Validation Operator's Station ID")
    Me.m_galtarixValuesForBatch.Add("Index Operator's Station ID")
    Me.m_galtarixValuesForBatch.Add("Batch Class Name")
    Me.m_galtarixValuesForBatch.Add("Document Count")
  End Sub

  ''' <summary>
  ''' Move the image files of the document to images path
  ''' </summary>
  ''' <param name="oBackendDocument"></param>
  ''' <remarks></remarks>
  Public Sub ExportImages(ByVal oBackendDocument As IBackendDocument) Implements IConnector.ExportImages
    Dim bKeepImageName As Boolean = oBackendDocument.IsOriginalNames

    For Each oDoc In oBackendDocument.DocumentParts
      ' By default the file takes the document's name. Single images and eDocs keep their source
      ' name because several of them share one folder per document.
      Dim strNewName As String = oBackendDocument.FileName

      If oDoc.IsSingleImageOrEDoc Then
        strNewName = oDoc.SourceFileName
      End If

      ' OCR parts are checked first, so they always go to OcrPath, into the document's folder when
      ' they are also single images or eDocs, as BuildFileElement records them.
      If oDoc.DocType = DocumentType.OCR Then
        ' Save the OCR in the corresponding folder
        SaveImage(oDoc.SourcePath & oDoc.SourceFileName & "." & oDoc.Extension, If(oDoc.IsSingleImageOrEDoc, oBackendDocument.OcrPath & "\" & oBackendDocument.FileName & "\", oBackendDocument.OcrPath), strNewName)
      ElseIf oDoc.IsSingleImageOrEDoc Then
        ' Single images and eDocs are stored in a folder named after the document
        SaveImage(oDoc.SourcePath & oDoc.SourceFileName & "." & oDoc.Extension, oBackendDocument.ImagePath & "\" & oBackendDocument.FileName & "\", strNewName)
      Else
        SaveImage(oDoc.SourcePath & oDoc.SourceFileName & "." & oDoc.Extension, oBackendDocument.ImagePath, strNewName)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Store Xml data to relevant folder
  ''' </summary>
  ''' <param name="oBackendDocument"></param>
  ''' <param name="lstDocumentElement"></param>
  Public Sub ExportXml(ByVal oBackendDocument As IBackendDocument, ByVal lstDocumentElement As List(Of IDocumentElement)) Implements IConnector.ExportXml
    ' Create the xml path in the case that we need to store xml data to this folder
    Me.m_oDirectoryUtil.CreateDirectory(oBackendDocument.XmlPath)
    ' Build required xml tag associated with the document with the
    ' information fetched from document element collection passed as parameter
    BuildCommonElement(oBackendDocument)

    ' The builders must run in this order: DOCUMENTINDEX, TABLEINDEX, FOLDERINDEX, BATCHINDEX,
    ' value elements, TEXTCONSTANT. That is the xs:sequence order in the XSD, and a document
    ' written in any other order fails validation.
    Me.BuildDocumentElement(lstDocumentElement, oBackendDocument)
    ' Save the Xml to required path
    SaveXml(oBackendDocument, lstDocumentElement)
  End Sub

  ''' <summary>
  ''' Export the Xml Schema definition file (XSD) file to destination path
  ''' </summary>
  ''' <param name="oBackendDocument"></param>
  ''' <remarks></remarks>
  Public Sub ExportXmlDefinition(ByVal oBackendDocument As IBackendDocument) Implements IConnector.ExportXmlDefinition
    ' This must run before ExportXml. It sets bXSD and, in XSD mode, creates the namespaced root.
    ' In DTD mode it creates m_oDoc with the doctype. If ExportXml ran first, its elements would
    ' be built without the namespace.
    If Not String.IsNullOrEmpty(oBackendDocument.SchemaPath) Then
      Dim strPath As String = oBackendDocument.SchemaPath

      ' verify that the path end with "\" for purpose of
      ' concatenation to the file name string
      If Not strPath.EndsWith("\") Then
        strPath &= "\"
      End If

      ' The schema file name is fixed, so every document points at the same file, and each call
      ' rewrites it.
      Dim strFile As String = strPath & "GaltarixFixed"

      ' Verify if we will create the form of dtd or xsd
      If oBackendDocument.SchemaType = SchemaType.DTD Then
        strFile &= ".dtd"
        ' Create the schema path
        Me.m_oDirectoryUtil.CreateDirectory(strPath)
        ' write schema content to the file
        SupportWriteSchema(strFile, "<!ELEMENT DOCUMENT (EXTERNALFILES, OCRTEXTFILES, DOCUMENTINDEX*, TABLEINDEX*, FOLDERINDEX*, BATCHINDEX*, KOFAXVALUE*, TEXTCONSTANT*)>" & _
                           vbCrLf & "<!ATTLIST DOCUMENT UniqueDocumentID CDATA #IMPLIED>" & _
                           vbCrLf & "<!ELEMENT EXTERNALFILES (PRIMARYFILE*, SECONDARYFILE*)>" & _
                           vbCrLf & "<!ELEMENT PRIMARYFILE EMPTY>" & _
                           vbCrLf & "<!ATTLIST PRIMARYFILE FileName CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT SECONDARYFILE EMPTY>" & _
                           vbCrLf & "<!ATTLIST SECONDARYFILE FileName CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT OCRTEXTFILES (OCRTEXTFILE*)>" & _
                           vbCrLf & "<!ELEMENT OCRTEXTFILE EMPTY>" & _
                           vbCrLf & "<!ATTLIST OCRTEXTFILE FileName CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT DOCUMENTINDEX (#PCDATA)>" & _
                           vbCrLf & "<!ATTLIST DOCUMENTINDEX Name CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT TABLEINDEX (ROW+)>" & _
                           vbCrLf & "<!ATTLIST TABLEINDEX Name CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT ROW (TABLEFIELD+)>" & _
                           vbCrLf & "<!ELEMENT TABLEFIELD (#PCDATA)>" & _
                           vbCrLf & "<!ATTLIST TABLEFIELD Name CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT FOLDERINDEX (FOLDERFIELD+)>" & _
                           vbCrLf & "<!ATTLIST FOLDERINDEX Name CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT FOLDERFIELD (#PCDATA)>" & _
                           vbCrLf & "<!ATTLIST FOLDERFIELD Name CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT BATCHINDEX (#PCDATA)>" & _
                           vbCrLf & "<!ATTLIST BATCHINDEX Name CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT KOFAXVALUE (#PCDATA)>" & _
                           vbCrLf & "<!ATTLIST KOFAXVALUE Name CDATA #REQUIRED>" & _
                           vbCrLf & "<!ELEMENT TEXTCONSTANT (#PCDATA)>" & _
                           vbCrLf & "<!ATTLIST TEXTCONSTANT Sequence CDATA #REQUIRED>", oBackendDocument.Encoding)
        ' create the document type references to GaltarixFixed.dtd
        Dim xDTD As New XDocumentType("DOCUMENT", Nothing, strFile, Nothing)
        m_oDoc = New XDocument(xDTD)
        Dim encod As String = "utf-8"
        If oBackendDocument.Encoding = EncodingType.UTF8 Then
          encod = "utf-8"
        ElseIf oBackendDocument.Encoding = EncodingType.UTF16 Then
          encod = "utf-16"
        ElseIf oBackendDocument.Encoding = EncodingType.ASCII Then
          encod = "ASCII"
        End If
        m_oDoc.Declaration = New XDeclaration("1.0", encod, String.Empty)
      Else
        strFile &= ".xsd"

        ' Create the schema path
        Me.m_oDirectoryUtil.CreateDirectory(strPath)
        ' write schema content to the file
        Dim strSchemaContent As String = "" &
                        vbCrLf & "<xs:schema xmlns=""www.galtarix.com""" &
                        vbCrLf & "			xmlns:xs=""http://www.w3.org/2001/XMLSchema""" &
                        vbCrLf & "			targetNamespace=""www.galtarix.com""" &
                        vbCrLf & "			elementFormDefault=""qualified"">" &
                        vbCrLf & "	<xs:element name =""DOCUMENT"">" &
                        vbCrLf & "		<xs:complexType>" &
                        vbCrLf & "			<xs:sequence>" &
                        vbCrLf & "			<xs:element name=""EXTERNALFILES"" type=""ExternalFilesType""/>" &
                        vbCrLf & "			<xs:element name=""OCRTEXTFILES"" type=""OcrTextFilesType""/>" &
                        vbCrLf & "			<xs:element name=""DOCUMENTINDEX"" type=""GeneralType"" minOccurs=""0"" maxOccurs=""unbounded""/>" &
                        vbCrLf & "			<xs:element name=""TABLEINDEX"" type=""TableType"" minOccurs=""0"" maxOccurs=""unbounded""/>" &
                        vbCrLf & "			<xs:element name=""FOLDERINDEX"" type=""FolderType"" minOccurs=""0"" maxOccurs=""unbounded""/>" &
                        vbCrLf & "			<xs:element name=""BATCHINDEX"" type=""GeneralType"" minOccurs=""0"" maxOccurs=""unbounded""/>" &
                        vbCrLf & "			<xs:element name=""KOFAXVALUE"" type=""GeneralType"" minOccurs=""0"" maxOccurs=""unbounded""/>" &
                        vbCrLf & "			<xs:element name=""TEXTCONSTANT"" type=""TextConstantType"" minOccurs=""0"" maxOccurs=""unbounded""/>" &
                        vbCrLf & "			</xs:sequence>" &
                        vbCrLf & "			<xs:attribute name=""UniqueDocumentID"" type=""xs:integer"" use=""optional""/>" &
                        vbCrLf & "		</xs:complexType>" &
                        vbCrLf & "	</xs:element>" &
                        vbCrLf &
                        vbCrLf & "	<xs:complexType name=""GeneralType"">" &
                        vbCrLf & "		<xs:simpleContent>" &
                        vbCrLf & "			<xs:extension base=""xs:string"">" &
                        vbCrLf & "			<xs:attribute name=""Name"" type=""xs:string"" use=""required""/>" &
                        vbCrLf & "			</xs:extension>" &
                        vbCrLf & "		</xs:simpleContent>" &
                        vbCrLf & "	</xs:complexType>" &
                        vbCrLf &
                        vbCrLf & "	<xs:complexType name=""TextConstantType"">" &
                        vbCrLf & "		<xs:simpleContent>" &
                        vbCrLf & "			<xs:extension base=""xs:string"">" &
                        vbCrLf & "			<xs:attribute name=""Sequence"" type=""xs:integer"" use=""required""/>" &
                        vbCrLf & "			</xs:extension>" &
                        vbCrLf & "		</xs:simpleContent>" &
                        vbCrLf & "	</xs:complexType>" &
                        vbCrLf &
                        vbCrLf & "	<xs:complexType name=""TableType"">" &
                        vbCrLf & "		<xs:sequence>" &
                        vbCrLf & "			<xs:element name=""ROW"" minOccurs=""1"" maxOccurs=""unbounded"">" &
                        vbCrLf & "			<xs:complexType>" &
                        vbCrLf & "				<xs:sequence>" &
                        vbCrLf & "				<xs:element name=""TABLEFIELD"" minOccurs=""1"" maxOccurs=""unbounded"">" &
                        vbCrLf & "					<xs:complexType>" &
                        vbCrLf & "					<xs:simpleContent>" &
                        vbCrLf & "						<xs:extension base=""xs:string"">" &
                        vbCrLf & "						<xs:attribute name=""Name"" type=""xs:string"" use=""required""/>" &
                        vbCrLf & "						</xs:extension>" &
                        vbCrLf & "					</xs:simpleContent>" &
                        vbCrLf & "					</xs:complexType>" &
                        vbCrLf & "				</xs:element>" &
                        vbCrLf & "				</xs:sequence>" &
                        vbCrLf & "			</xs:complexType>" &
                        vbCrLf & "			</xs:element>" &
                        vbCrLf & "		</xs:sequence>" &
                        vbCrLf & "		<xs:attribute name=""Name"" type=""xs:string"" use=""required""/>" &
                        vbCrLf & "	</xs:complexType>" &
                        vbCrLf &
                        vbCrLf & "	<xs:complexType name=""FolderType"">" &
                        vbCrLf & "		<xs:sequence>" &
                        vbCrLf & "			<xs:element name=""FOLDERFIELD"" minOccurs=""1"" maxOccurs=""unbounded"">" &
                        vbCrLf & "			<xs:complexType>" &
                        vbCrLf & "				<xs:simpleContent>" &
                        vbCrLf & "				<xs:extension base=""xs:string"">" &
                        vbCrLf & "					<xs:attribute name=""Name"" type=""xs:string"" use=""required""/>" &
                        vbCrLf & "				</xs:extension>" &
                        vbCrLf & "				</xs:simpleContent>" &
                        vbCrLf & "			</xs:complexType>" &
                        vbCrLf & "			</xs:element>" &
                        vbCrLf & "		</xs:sequence>" &
                        vbCrLf & "		<xs:attribute name=""Name"" type=""xs:string"" use=""required""/>" &
                        vbCrLf & "	</xs:complexType>" &
                        vbCrLf &
                        vbCrLf & "	<xs:complexType name=""ExternalFilesType"">" &
                        vbCrLf & "		<xs:sequence>" &
                        vbCrLf & "			<xs:element name=""PRIMARYFILE"" type=""FileNameType""  minOccurs=""0"" maxOccurs=""unbounded"">" &
                        vbCrLf & "			</xs:element>" &
                        vbCrLf & "			<xs:element name=""SECONDARYFILE"" type=""FileNameType""  minOccurs=""0"" maxOccurs=""unbounded"">" &
                        vbCrLf & "			</xs:element>" &
                        vbCrLf & "		</xs:sequence>" &
                        vbCrLf & "	</xs:complexType>" &
                        vbCrLf &
                        vbCrLf & "	<xs:complexType name=""FileNameType"">" &
                        vbCrLf & "			<xs:simpleContent>" &
                        vbCrLf & "			<xs:extension base=""xs:string"">" &
                        vbCrLf & "				<xs:attribute name=""FileName"" type=""xs:string"" use=""required""/>" &
                        vbCrLf & "			</xs:extension>" &
                        vbCrLf & "			</xs:simpleContent>" &
                        vbCrLf & "	</xs:complexType>" &
                        vbCrLf & "		<xs:complexType name=""OcrTextFilesType"">" &
                        vbCrLf & "		<xs:sequence>" &
                        vbCrLf & "			<xs:element name=""OCRTEXTFILE"" minOccurs=""0"" maxOccurs=""unbounded"">" &
                        vbCrLf & "			<xs:complexType>" &
                        vbCrLf & "				<xs:simpleContent>" &
                        vbCrLf & "				<xs:extension base=""xs:string"">" &
                        vbCrLf & "					<xs:attribute name=""FileName"" type=""xs:string"" use=""required""/>" &
                        vbCrLf & "				</xs:extension>" &
                        vbCrLf & "				</xs:simpleContent>" &
                        vbCrLf & "			</xs:complexType>" &
                        vbCrLf & "			</xs:element>" &
                        vbCrLf & "		</xs:sequence>" &
                        vbCrLf & "	</xs:complexType>" &
                        vbCrLf & "</xs:schema>"
        If oBackendDocument.Encoding = EncodingType.UTF8 Then
          strSchemaContent = "<?xml version=""1.0"" encoding=""utf-8""?>" & strSchemaContent
        ElseIf oBackendDocument.Encoding = EncodingType.UTF16 Then
          strSchemaContent = "<?xml version=""1.0"" encoding=""utf-16""?>" & strSchemaContent
        ElseIf oBackendDocument.Encoding = EncodingType.ASCII Then
          strSchemaContent = "<?xml version=""1.0"" encoding=""ASCII""?>" & strSchemaContent
        End If

        ' Every element builder reads bXSD to choose between the namespaced and the plain name, so
        ' it must be set before any element is created.
        bXSD = True
        If Not oBackendDocument.Indent Then
          ' Without indentation every CRLF becomes a space and tabs are removed. The schema then
          ' takes one line, with a space after the declaration.
          strSchemaContent = strSchemaContent.Replace(vbCrLf, " ").Replace(vbTab, String.Empty)
        End If
        SupportWriteSchema(strFile, strSchemaContent, oBackendDocument.Encoding)
        ' Attach the schema file to document
        Me.AttachXSD(strFile, galtarixNs, oBackendDocument)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Support function for saving schema to the determined file
  ''' </summary>
  ''' <param name="strFile">File name contain absolute path</param>
  ''' <param name="strSchemaType">Schema content</param>
  ''' <remarks></remarks>
  Private Sub SupportWriteSchema(ByVal strFile As String, ByVal strSchemaType As String, ByVal oEncoding As EncodingType)
    Try
      If oEncoding = EncodingType.UTF8 Then
        Me.m_oFileUtil.Encoding = System.Text.Encoding.UTF8
      ElseIf oEncoding = EncodingType.UTF16 Then
        Me.m_oFileUtil.Encoding = System.Text.Encoding.Unicode
      ElseIf oEncoding = EncodingType.ASCII Then
        Me.m_oFileUtil.Encoding = System.Text.Encoding.ASCII
      End If
      ' If the file cannot be accessed, no schema is written and the export goes on.
      Me.m_oFileUtil.WriteAllText(strFile, strSchemaType)
    Catch ex As CannotAccessException
    End Try
  End Sub

  ''' <summary>
  ''' Attach the schema file to document
  ''' </summary>
  ''' <param name="strXSDFile">Directory of XSD file</param>
  ''' <param name="galtarixNs">Namespace Galtarix</param>
  ''' <remarks></remarks>
  Private Sub AttachXSD(ByVal strXSDFile As String, ByVal galtarixNs As XNamespace, Optional ByVal oBackendDocument As IBackendDocument = Nothing)
    ' Add required tags and namespace to Xml document
    If m_oRoot Is Nothing Then
      m_oRoot = New XElement(galtarixNs + "DOCUMENT")
      m_oRoot.Add(New XElement(galtarixNs + "EXTERNALFILES"))
      m_oRoot.Add(New XElement(galtarixNs + "OCRTEXTFILES"))
    End If

    Dim xns2 As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"
    Dim attNs2 As XAttribute = New XAttribute(XNamespace.Xmlns + "xsi", xns2)
    Dim strFilePath As String = "www.galtarix.com file:"
    If strXSDFile.StartsWith("\\") Then
      strFilePath += strXSDFile.Replace("\"c, "/"c)
    Else
      strFilePath += "///" & strXSDFile.Replace("\"c, "/"c)
    End If
    Dim attSchemaLocation As XAttribute = New XAttribute(xns2 + "schemaLocation", strFilePath)
    ' oBackendDocument is read here, so it has to be supplied even though it is declared Optional.
    Dim uniqueDocumentID As XAttribute = New XAttribute("UniqueDocumentID", oBackendDocument.UniqueDocumentID)

    ' In XSD mode the ID attribute is added here. BuildCommonElement adds it only when that method
    ' creates the root itself.
    m_oRoot.Add(uniqueDocumentID)
    m_oRoot.Add(attNs2)
    m_oRoot.Add(attSchemaLocation)
  End Sub

  ''' <summary>
  ''' Save image file to the endpoint target folder
  ''' </summary>
  ''' <param name="strSourcePath">Source path of image file</param>
  ''' <param name="strFolderPath">Target path of image file</param>
  ''' <remarks></remarks>
  Private Sub SaveImage(ByVal strSourcePath As String, ByVal strFolderPath As String, ByVal strName As String)
    Dim strExt As String = Path.GetExtension(strSourcePath)
    ' The extension from the source path includes its dot. Example: "C:\in\p1.tif" with the name
    ' "Doc1" gives "Doc1.tif". An existing target file is overwritten.
    Dim strFullPath As String = strFolderPath & "\" & strName & strExt

    ' Create directory if it doesn't exist
    m_oDirectoryUtil.CreateDirectory(strFolderPath)
    ' Move the image to appropriate folder
    Me.m_oFileUtil.Move(strSourcePath, strFullPath, True)
    oListExported.Add(strFullPath)
  End Sub

  ''' <summary>
  ''' Save Xml to file
  ''' </summary>
  ''' <param name="oDocument">The backend document</param>
  ''' <param name="docElements">Document element collection</param>
  ''' <remarks></remarks>
  Private Sub SaveXml(ByVal oDocument As IBackendDocument, ByVal docElements As List(Of IDocumentElement))
    ' Path to save xml doc
    Dim strPath As String = oDocument.XmlPath
    Dim strName As String = oDocument.FileName
    Dim strCustomExtension As String = "xml"
    If Not String.IsNullOrEmpty(oDocument.CustomExtension) Then
      strCustomExtension = oDocument.CustomExtension
    End If

    Dim strFilePath As String = strPath & "\" & strName & "." & strCustomExtension

    If m_oDoc Is Nothing Then
      Dim encod As String = "utf-8"
      If oDocument.Encoding = EncodingType.UTF8 Then
        encod = "utf-8"
      ElseIf oDocument.Encoding = EncodingType.UTF16 Then
        encod = "utf-16"
      ElseIf oDocument.Encoding = EncodingType.ASCII Then
        encod = "ASCII"
      End If
      m_oDoc = New XDocument()
      m_oDoc.Declaration = New XDeclaration("1.0", encod, String.Empty)
    End If

    ' An empty SingleXmlFileName means one XML file per document. Otherwise every document is
    ' merged into a single batch file.
    If String.IsNullOrEmpty(oDocument.SingleXmlFileName) Then
      ' Transform Xml file if Xslt file is specified
      If oDocument.IsTransformed Then
        ' Transform handles both the per-document and the merged case itself and does its own
        ' saving, so nothing more happens here.
        Transform(oDocument, strFilePath, docElements)
        Exit Sub
      End If

      ' Part 1: The each Xml doc will be saved to each xml file.
      m_oDoc.Add(m_oRoot)
      oListExported.Add(strFilePath)
      ' The encoding is passed as the enum name, for example "UTF8".
      m_oXmlUtil.Save(m_oDoc, strFilePath, oDocument.Indent, oDocument.ProduceByteOrderMark, oDocument.Encoding.ToString())
    Else
      ' Transform Xml file if Xslt file is specified
      If oDocument.IsTransformed AndAlso Not String.IsNullOrEmpty(oDocument.XsltContent) Then
        Transform(oDocument, strFilePath, docElements)
        Exit Sub
      End If

      ' Part 2: Save documents to single XML file
      strName = oDocument.SingleXmlFileName
      strFilePath = strPath & "\" & strName & "." & strCustomExtension

      Dim oFileStream As FileStream = Nothing
      ' part 2: Threads will all try to build the xml document.
      oFileStream = m_oFileUtil.ObtainLock(strFilePath & ".lock")
      Try
        Me.PreMergeDocuments(m_oDoc, m_oRoot, strPath, strFilePath, oDocument.UniqueDocumentID, docElements)

        ' The merged file is first written to a ".temp" sibling, then the old file is deleted and
        ' the temp file moved into its place. At every moment a complete copy exists as either the
        ' target or the temp file, and PreMergeDocuments recovers from whichever one is left.
        m_oXmlUtil.Save(m_oDoc, strFilePath & ".temp", oDocument.Indent, oDocument.ProduceByteOrderMark, oDocument.Encoding.ToString())

        m_oFileUtil.Delete(strFilePath)
        m_oFileUtil.Move(strFilePath & ".temp", strFilePath, False)

      Finally
        If oFileStream IsNot Nothing Then
          m_oFileUtil.ReleaseLock(oFileStream)
        End If
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Merge Xml field values until the time of a xml document's completion
  ''' </summary>
  ''' <param name="oDoc">Source xml document</param>
  ''' <param name="oRoot">The child element of xml document</param>
  ''' <param name="strFolderPath">The output path of Xml file</param>
  ''' <param name="strFileName">The output Xml file name</param>
  ''' <remarks></remarks>
  Private Sub PreMergeDocuments(ByVal oDoc As XDocument, ByVal oRoot As XElement, ByVal strFolderPath As String,
                                 ByVal strFileName As String, ByVal iUniqueDocumentID As Integer,
                                 ByVal docElements As List(Of IDocumentElement))

    Dim resultElement As XElement
    Dim existDoc As Boolean = False
    Dim existTempDoc As Boolean = False

    If m_oFileUtil.Exists(strFileName) Then
      existDoc = True
    End If
    If m_oFileUtil.Exists(strFileName & ".temp") Then
      existTempDoc = True
    End If

    ' cases:
    ' 1. the document file is still deleting, then we remove the existence of temporary file
    ' 2, the document file have been moved to other folder - Batch Complete on Ksmart
    ' 3, the document file has not been created yet
    If (existDoc) Then
      ' the temp file have been moved - BC
      If (existTempDoc) Then
        m_oFileUtil.Delete(strFileName & ".temp")
      End If
    ElseIf (existTempDoc) Then
      m_oFileUtil.Move(strFileName & ".temp", strFileName, False)
      existDoc = True
    End If

    If existDoc Then
      Dim oldFile As FileInfo = New FileInfo(strFileName)
      ' A zero-length merged file cannot be loaded as XML, so it is treated like a missing file
      ' and a fresh DOCUMENTS root is started.
      If (oldFile.Length = 0) Then
        Dim newResultElement As XElement = New XElement(XName.Get("DOCUMENTS", ""))
        ' Adding an empty string gives the element content, so it is written as an open and close
        ' tag pair rather than a self-closing tag. The same pattern is used for the other
        ' containers.
        newResultElement.Add("")
        resultElement = newResultElement
      Else
        ' An existing non-empty file must have DOCUMENTS as its root, otherwise First() throws.
        resultElement = (From element In XDocument.Load(strFileName).Elements("DOCUMENTS") Select element).First()
      End If
    Else
      Dim newResultElement As XElement = New XElement(XName.Get("DOCUMENTS", ""))
      newResultElement.Add("")
      resultElement = newResultElement
    End If

    ' Every DOCUMENT already in the merged file must carry UniqueDocumentID, because the attribute
    ' is read without a null check. When the same ID is exported again, its DOCUMENT is replaced
    ' in place rather than added a second time.
    Dim elementInFile As XElement = (From element In resultElement.Elements() Where element.Name.LocalName = "DOCUMENT" Select element).
      Where(Function(elem) CType(elem.Attribute("UniqueDocumentID").Value, Double) = iUniqueDocumentID).FirstOrDefault()
    If Not elementInFile Is Nothing Then
      elementInFile.ReplaceWith(oRoot)
    Else
      resultElement.Add(oRoot)
    End If
    ' With grouping on, batch-level fields are moved out of the document into a BATCHVALUES
    ' sibling placed just before it. A BATCHVALUES block that already exists for the same batch is
    ' replaced, so each batch's fields appear once in the merged file.
    If m_groupBatchFields Then
      Dim existBatchValuesElementInFile = GetExistBatchValuesElement(docElements, resultElement)
      Dim newBatchValuesElement = CreateNewBatchValuesAndRemoveFromDocument(oRoot)
      If existBatchValuesElementInFile Is Nothing Then
        oRoot.AddBeforeSelf(newBatchValuesElement)
      Else
        existBatchValuesElementInFile.ReplaceWith(newBatchValuesElement)
      End If
    End If
    ' oDoc must not have a root yet. A second Add of a root element throws.
    oDoc.Add(resultElement)
  End Sub

  Private Function CreateNewBatchValuesAndRemoveFromDocument(ByVal oDocument As XElement) As XElement
    Dim newBatchValuesElement As XElement = New XElement(XName.Get("BATCHVALUES", ""))
    newBatchValuesElement.Add("")
    ' A snapshot is taken because elements are removed inside the loop, and removing from the live
    ' Elements() sequence while iterating it would skip items.
    Dim elements As XElement() = oDocument.Elements().ToArray()
    For Each element In elements
      If Me.IsBatchValueElement(element) Then
        element.Remove()
        newBatchValuesElement.Add(element)
      End If
    Next
    Return newBatchValuesElement
  End Function

  Private Function IsBatchValueElement(element As XElement) As Boolean
    Select Case element.Name.LocalName
      Case "KOFAXVALUE"
        ' Converting a missing attribute gives Nothing, and the list does not contain Nothing, so
        ' such an element is not treated as a batch field.
        Dim name As String = element.Attribute("Name")
        If m_galtarixValuesForBatch.Contains(name) Then
          Return True
        End If
      Case "BATCHINDEX"
        Return True
    End Select

    Return False
  End Function

  ''' <summary>
  ''' Transform xml data in accordance with xslt definition
  ''' </summary>
  ''' <param name="oDocument">Xml document need to be transformed</param>
  ''' <param name="strFileName">Path to saving transformed xml</param>
  ''' <remarks></remarks>
  Private Sub Transform(ByVal oDocument As IBackendDocument, ByVal strFileName As String, ByVal docElements As List(Of IDocumentElement))
    If String.IsNullOrEmpty(oDocument.XsltContent) Then
      ' Ignore transforming if xslt file isn't specified
      m_oDoc.Add(m_oRoot)
      oListExported.Add(strFileName)
      m_oXmlUtil.Save(m_oDoc, strFileName, oDocument.Indent, oDocument.ProduceByteOrderMark, oDocument.Encoding.ToString())
      Exit Sub
    End If

    Dim strExtension As String = If(String.IsNullOrEmpty(oDocument.CustomExtension), "xml", oDocument.CustomExtension)
    Dim omitXmlDeclation As Boolean = False
    Dim myWriters As XmlWriter = Nothing
    Dim outputString As New StringBuilder()
    Dim xws As New XmlWriterSettings()

    Try
      Dim stylesheet As XElement = XElement.Parse(oDocument.XsltContent)

      ' Provide the relevant output extension and encoding
      If oDocument.Encoding = EncodingType.UTF8 Then
        xws.Encoding = System.Text.Encoding.UTF8
        xws.OmitXmlDeclaration = True
      ElseIf oDocument.Encoding = EncodingType.UTF16 Then
        xws.Encoding = System.Text.Encoding.Unicode
        xws.OmitXmlDeclaration = False
        omitXmlDeclation = False
      ElseIf oDocument.Encoding = EncodingType.ASCII Then
        xws.Encoding = System.Text.Encoding.ASCII
        xws.OmitXmlDeclaration = False
        omitXmlDeclation = False
      End If

      ' An extension other than "xml" means the output is not an XML file, so no declaration is
      ' written.
      If Not (strExtension.ToLower().Equals("xml")) Then
        xws.OmitXmlDeclaration = True
        omitXmlDeclation = True
      End If

      xws.Indent = oDocument.Indent

      myWriters = XmlWriter.Create(outputString, xws)

      ' Prepare the xslt transformation
      Dim xtrans As New XslCompiledTransform()
      ' Script blocks in the stylesheet are enabled only when the document asks for them.
      If oDocument.EmbeddedScriptInXSLT Then
        Dim xslt As New XsltSettings()
        xslt.EnableScript = True
        xtrans.Load(stylesheet.CreateReader(), xslt, Nothing)
      Else
        xtrans.Load(stylesheet.CreateReader())
      End If

      Try
        ' Do the transformation
        xtrans.Transform(m_oRoot.CreateReader(), Nothing, myWriters)
      Catch ex As Exception
        ' If the transformation output is a text fragment, transform again
        ' without the XML declaration and with automatic conformance level.
        If ex.Message.StartsWith("Token Text in state Start would result in an invalid XML document") Then
          xws.OmitXmlDeclaration = True
          xws.ConformanceLevel = ConformanceLevel.Auto
          ' A fresh builder discards anything the failed run wrote.
          outputString = New StringBuilder()
          myWriters = XmlWriter.Create(outputString, xws)

          xtrans.Transform(m_oRoot.CreateReader(), Nothing, myWriters)
          omitXmlDeclation = True
        Else
          Throw
        End If
      End Try
    Finally
      If Not myWriters Is Nothing Then
        myWriters.Close()
      End If
    End Try

    Dim prefix As [String] = [String].Empty
    If oDocument.Indent Then
      prefix = vbCrLf
    End If
    Dim fileContent As [String] = outputString.ToString()
    ' The merged-file path is taken only when the output is XML, because the result has to be
    ' parsed and merged.
    If Not (String.IsNullOrEmpty(oDocument.SingleXmlFileName)) And strExtension.ToLower().Equals("xml") Then
      ' handle for transform in single xml file
      Dim strPath As String = oDocument.XmlPath
      Dim strName As String = oDocument.SingleXmlFileName
      Dim strCustomExtension As String = "xml"
      If Not String.IsNullOrEmpty(oDocument.CustomExtension) Then
        strCustomExtension = oDocument.CustomExtension
      End If
      Dim strFilePath As String = strPath & "\" & strName & "." & strCustomExtension
      strFileName = strFilePath

      Dim oFileStream As FileStream = Nothing
      ' part 2: Threads will all try to build the xml document.
      oFileStream = m_oFileUtil.ObtainLock(strFilePath & ".lock")
      Try
        ' The transformed output is wrapped in a DOCUMENT that carries UniqueDocumentID so that
        ' PreMergeDocuments can find and replace it on re-export. fileContent must be a single XML
        ' element, or Parse throws.
        Dim docElement As New XElement(XName.Get("DOCUMENT", ""))
        docElement.Add("")
        Dim uniqueDocumentID As New XAttribute("UniqueDocumentID", oDocument.UniqueDocumentID)
        docElement.Add(uniqueDocumentID)
        Dim transformedElement As XElement = XElement.Parse(fileContent)
        docElement.Add(transformedElement)
        PreMergeDocuments(m_oDoc, docElement, strPath, strFileName, oDocument.UniqueDocumentID, docElements)
        m_oXmlUtil.Save(m_oDoc, strFilePath, oDocument.Indent, oDocument.ProduceByteOrderMark, oDocument.Encoding.ToString())
      Finally
        If oFileStream IsNot Nothing Then
          m_oFileUtil.ReleaseLock(oFileStream)
        End If
      End Try
    Else
      If oDocument.Encoding = EncodingType.UTF8 And Not omitXmlDeclation Then
        fileContent = "<?xml version=""1.0"" encoding=""UTF-8""?>" + prefix + fileContent
      Else
        ' Without a declaration, a leading CRLF is dropped so the file starts with the content.
        If fileContent.StartsWith(vbCrLf) Then
          fileContent = fileContent.Substring(2)
        End If
      End If
      ' Save Xml's file
      m_oFileUtil.Encoding = xws.Encoding
      oListExported.Add(strFileName)
      m_oFileUtil.SaveStream(strFileName, fileContent)
    End If
  End Sub

  ''' <summary>
  ''' Get the parent path of a given path
  ''' </summary>
  ''' <param name="strFolderPath">The folder path</param>
  ''' <returns>Parent path</returns>
  ''' <remarks></remarks>
  Private Function GetParentPath(ByVal strFolderPath As String) As String
    ' Verify if the folder's path is valid

    If Not Me.IsValidPath(strFolderPath) Then
      Return String.Empty
    End If
    Dim strParentPath As String = strFolderPath
    ' Remove "\"
    If (strParentPath.EndsWith("\")) Then
      strParentPath = strParentPath.Remove(strParentPath.Length - 1)
    End If
    Dim iLastPart As Integer = strParentPath.LastIndexOf("\")

    ' The last backslash is found after trimming a trailing one. Example: "C:\a\b\" gives index 4,
    ' and the result is "C:\a".
    Return strFolderPath.Remove(iLastPart)
  End Function

  ''' <summary>
  ''' Verify if the path is valid
  ''' </summary>
  ''' <param name="strFolderPath">The folder path</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsValidPath(ByVal strFolderPath As String) As Boolean
    ' verify if path isn't empty or String.Empty
    If String.IsNullOrEmpty(strFolderPath) Then
      Return False
    End If

    ' Verify if path is invalid
    If strFolderPath.LastIndexOf("\\") > 0 Then
      Return False
    ElseIf Not (strFolderPath.LastIndexOf(":") = 2 Or strFolderPath.LastIndexOf(":") < 0) Then
      Return False
    End If

    ' get the invalid chars array of path - in directory name, it shouldn't
    ' contains invalid chars.
    Dim lstInvalid As List(Of Char) = Path.GetInvalidPathChars().ToList()

    ' Look for a character of folder's path that is invalid
    Call String.IsNullOrEmpty(strFolderPath.FirstOrDefault(Function(strField) lstInvalid.Contains(strField)))

    Return True
  End Function

  ''' <summary>
  ''' Create the common elements in Galtarix index file including BackendDocument information
  ''' The folders and files information will be added to the index file.
  ''' </summary>
  ''' <param name="oBackendDocument">The BackendDocument object</param>
  ''' <returns>True if element being built successfully - otherwise false</returns>
  ''' <remarks></remarks>
  Private Function BuildCommonElement(ByVal oBackendDocument As IBackendDocument) As Boolean
    ' If Root of xml document isn't created yet
    If m_oRoot Is Nothing Then
      ' The ID attribute is added only when the root is created here. In XSD mode AttachXSD has
      ' already created the root and added the ID.
      Me.m_oRoot = New XElement(XName.Get("DOCUMENT", ""), New XElement(XName.Get("EXTERNALFILES", "")),
                       New XElement(XName.Get("OCRTEXTFILES", "")))
      Dim oUniqueDocumentID As New XAttribute("UniqueDocumentID", oBackendDocument.UniqueDocumentID)
      m_oRoot.Add(oUniqueDocumentID)
    End If

    ' Based on the schema type specified by the user,
    ' we have to use the name space of xsd file when creating dom element,
    ' and the name space of Galtarix for dtd file schema.
    Dim externalList = m_oRoot.Elements(IIf(bXSD, galtarixNs + "EXTERNALFILES", CType("EXTERNALFILES", XName)))
    ' The root must already contain EXTERNALFILES and OCRTEXTFILES in the namespace that matches
    ' bXSD, or First() throws.
    Dim xElemExternal As XElement = (From element In externalList Select element).First()
    Dim ocrList = m_oRoot.Elements(IIf(bXSD, galtarixNs + "OCRTEXTFILES", CType("OCRTEXTFILES", XName)))
    Dim xElemOCR As XElement = (From element In ocrList Select element).First()

    For Each oDocPart As IBackendDocumentPart In oBackendDocument.DocumentParts
      If oDocPart.DocType = DocumentType.PRIMARY Then
        Dim oPrimaryElem As XElement = BuildFileElement(oBackendDocument.ImagePath, oBackendDocument.FileName, oDocPart, "PRIMARYFILE")
        xElemExternal.Add(oPrimaryElem)
      ElseIf oDocPart.DocType = DocumentType.SECONDARY Then
        Dim oSecondaryElem As XElement = BuildFileElement(oBackendDocument.ImagePath, oBackendDocument.FileName, oDocPart, "SECONDARYFILE")
        xElemExternal.Add(oSecondaryElem)
      ElseIf oDocPart.DocType = DocumentType.OCR Then
        Dim newOCRElement As XElement = BuildFileElement(oBackendDocument.OcrPath, oBackendDocument.FileName, oDocPart, "OCRTEXTFILE")
        xElemOCR.Add(newOCRElement)
      End If
    Next

    Return True
  End Function

  ''' <summary>
  ''' Build XElement based on given parameters
  ''' </summary>
  ''' <param name="strPath">The path to file</param>
  ''' <param name="strFileName">The file name</param>
  ''' <param name="oPart">BackendDocumentPart object</param>
  ''' <param name="strElementName">The new element name needed to create</param>
  ''' <returns>The new element based on given parameters</returns>
  ''' <remarks></remarks>
  Private Function BuildFileElement(ByVal strPath As String, ByVal strFileName As String, ByVal oPart As IBackendDocumentPart,
                                    ByVal strElementName As String) As XElement
    Dim oElement As XElement = New XElement(IIf(bXSD, galtarixNs + strElementName, CType(strElementName, XName)), "")
    Dim strFilePath As String = String.Empty

    If Not strPath.EndsWith("\") Then
      strPath += "\"
    End If

    If oPart.IsSingleImageOrEDoc Then
      ' The path follows the layout used by ExportImages. Example: ImagePath "D:\img", FileName
      ' "Doc1", part "p1.tif" gives "D:\img\Doc1\p1.tif" for a single image or eDoc, and
      ' "D:\img\Doc1.tif" otherwise.
      strFilePath = strPath & strFileName + "\" + oPart.SourceFileName & "." & oPart.Extension
    Else
      strFilePath = strPath & strFileName & "." & oPart.Extension
    End If

    ' Add the file path attribute to the newly created xml element
    oElement.SetAttributeValue("FileName", strFilePath)

    Return oElement
  End Function

  ''' <summary>
  ''' Get batch values element in the case we decide to group batch fields into 1 element
  ''' </summary>
  ''' <param name="docElements">List of document elements</param>
  ''' <param name="documents">Document's Xml</param>
  ''' <returns>Batch value element exist for the specified document</returns>
  ''' <remarks></remarks>
  Private Function GetExistBatchValuesElement(ByVal docElements As List(Of IDocumentElement), ByVal documents As XElement) As XElement
    Dim existBatchValuesElement As XElement = Nothing
    ' Batch GUID is tried first, and Batch Name is used only when no match is found by GUID. A
    ' match counts only if its parent is BATCHVALUES, and the method returns that parent.
    Dim batchGuid As String = Me.GetGaltarixValueByName(docElements, "Batch GUID")
    If Not batchGuid Is Nothing Then
      existBatchValuesElement = (From element In documents.Descendants(If(bXSD, galtarixNs + "KOFAXVALUE", XName.Get("KOFAXVALUE", "")))
                                 Select element).
                                 Where(Function(element) element.Attribute("Name").Value = "Batch GUID" And element.Value = batchGuid And element.Parent.Name.LocalName = "BATCHVALUES").FirstOrDefault()
    End If
    If existBatchValuesElement Is Nothing Then
      Dim batchName As String = Me.GetGaltarixValueByName(docElements, "Batch Name")
      If Not batchName Is Nothing Then
        existBatchValuesElement = (From element In documents.Descendants(If(bXSD, galtarixNs + "KOFAXVALUE", XName.Get("KOFAXVALUE", "")))
                                   Select element).
                                 Where(Function(element) element.Attribute("Name").Value = "Batch Name" And element.Value = batchName And element.Parent.Name.LocalName = "BATCHVALUES").FirstOrDefault()
      End If
    End If
    If (Not existBatchValuesElement Is Nothing) Then
      existBatchValuesElement = existBatchValuesElement.Parent
    End If
    Return existBatchValuesElement
  End Function

  ''' <summary>
  ''' Build the Document, Table, Folder, Text constant, Batch, Galtarix index
  ''' </summary>
  ''' <param name="docElements">Document element collection</param>
  ''' <param name="oBackendDocument">Backend document instance</param>
  ''' <returns>True if all index elements are built successfully - otherwise false</returns>
  ''' <remarks></remarks>
  Private Function BuildDocumentElement(ByVal docElements As List(Of IDocumentElement), ByVal oBackendDocument As IBackendDocument) As Boolean
    ' Every builder shown returns True, so the chain runs to the end.
    If Not BuildDocumentIndexElement(docElements, oBackendDocument) Then
      Return False
    End If

    If Not BuildTableIndexElement(docElements, oBackendDocument) Then
      Return False
    End If

    If Not BuildFolderIndexElement(docElements, oBackendDocument) Then
      Return False
    End If

    If Not BuildBatchIndexElement(docElements, oBackendDocument) Then
      Return False
    End If

    If Not BuildGaltarixValueElement(docElements, oBackendDocument) Then
      Return False
    End If

    If Not BuildTextConstantElement(docElements, oBackendDocument) Then
      Return False
    End If

    Return True
  End Function

  ''' <summary>
  ''' Build the document index element
  ''' </summary>
  ''' <param name="docElements">Document element collection</param>
  ''' <param name="oBackendDocument">Backend document instance</param>
  ''' <returns>True if element being built successfully - otherwise false</returns>
  ''' <remarks></remarks>
  Private Function BuildDocumentIndexElement(ByVal docElements As List(Of IDocumentElement), ByVal oBackendDocument As IBackendDocument) As Boolean
    ' Get only indexes of document
    Dim docIndexElem As List(Of IDocumentElement) = Nothing
    If oBackendDocument.SkipExportingEmptyIndexFieldValue Then
      ' In VB, comparing a String with "= Nothing" treats Nothing as "", so both null and empty
      ' values are skipped. Grouping by ElementName keeps the first element for each name.
      ' ContainerType 0 selects fields outside the folder (1) and table (2) containers.
      docIndexElem = (From col As IDocumentElement In docElements
                   Where col.ElementType = "DOCUMENTINDEX" And col.ContainerType = 0 And Not col.ElementValue = Nothing
                   Select col).GroupBy(Function(y) y.ElementName).Select(Function(z) z.FirstOrDefault()).ToList()
    Else
      ' Exporting including empty index field values
      docIndexElem = (From col As IDocumentElement In docElements
                   Where col.ElementType = "DOCUMENTINDEX" And col.ContainerType = 0
                   Select col).GroupBy(Function(y) y.ElementName).Select(Function(z) z.FirstOrDefault()).ToList()
    End If

    ' Add document index nodes to Galtarix Index file
    For Each oDocDMX As IDocumentElement In docIndexElem
      Dim oDMXElement As XElement = New XElement(IIf(bXSD, galtarixNs + oDocDMX.ElementType, CType(oDocDMX.ElementType, XName)), oDocDMX.ElementValue)

      Dim sAttributeName As String = "Name"
      ' Add "Name" attribute contain Dex Name.
      oDMXElement.SetAttributeValue(sAttributeName, oDocDMX.ElementName)
      Me.m_oRoot.Add(oDMXElement)
    Next
    Return True
  End Function

  ''' <summary>
  ''' Build the Table index element
  ''' </summary>
  ''' <param name="docElements">Document element collection</param>
  ''' <param name="oBackendDocument">Backend document instance</param>
  ''' <returns>True if element being built successfully - otherwise false</returns>
  ''' <remarks></remarks>
  Private Function BuildTableIndexElement(ByVal docElements As List(Of IDocumentElement), ByVal oBackendDocument As IBackendDocument) As Boolean
    ' Get only table indexes of document
    Dim lstTableIndex As IEnumerable(Of IDocumentElement) = Nothing
    If (oBackendDocument.SkipExportingEmptyIndexFieldValue) Then
      lstTableIndex = From col As IDocumentElement In docElements
                      Where col.ContainerType = 2 And col.ElementType = "DOCUMENTINDEX" And Not col.ElementValue = Nothing
                      Select col
    Else
      lstTableIndex = From col As IDocumentElement In docElements
                      Where col.ContainerType = 2 And col.ElementType = "DOCUMENTINDEX"
                      Select col
    End If

    ' Get the list of containers
    Dim lstContainer As List(Of String) = lstTableIndex.GroupBy(Function(x) x.ContainerName).
                                           Select(Function(y) y.FirstOrDefault().ContainerName).ToList()
    ' Create tableindex element
    For Each strContainerName As String In lstContainer
      Dim oTableElem As XElement = New XElement(IIf(bXSD, galtarixNs + "TABLEINDEX", CType("TABLEINDEX", XName)), "")
      Dim strTableName As String = strContainerName
      oTableElem.SetAttributeValue("Name", strTableName)

      ' Get all dex in a table and group it by Dex name without duplicated
      Dim lstDEX As IEnumerable(Of IDocumentElement) = (From oDE As IDocumentElement In lstTableIndex
                                                        Where oDE.ContainerName = strTableName
                                                        Select oDE).GroupBy(Function(x) x.ElementName).Select(Function(y) y.FirstOrDefault())
      Dim dicColValues As New Dictionary(Of String, List(Of String))
      Dim iMaxRows As Integer = -1
      For Each oDEX As IDocumentElement In lstDEX
        If dicColValues.ContainsKey(oDEX.ElementName) Then
          Continue For
        End If

        ' Each table field holds all of its rows in one string joined by the row separator.
        ' Example: "a|b|c" with the separator "|" gives three cells.
        Dim lstValues As List(Of String) = oDEX.ElementValue.Split(m_strRowSeparator).ToList()
        Dim iTotal As Integer = lstValues.Count

        ' The number of rows of a table is the smallest number of values among its dex
        If iMaxRows < 0 Or iMaxRows > iTotal Then
          iMaxRows = iTotal
        End If
        dicColValues.Add(oDEX.ElementName, lstValues)
      Next

      ' Add cell to each row
      For rowIndex As Integer = 0 To iMaxRows - 1
        Dim oRowElem As XElement = New XElement(IIf(bXSD, galtarixNs + "ROW", CType("ROW", XName)), "")
        oTableElem.Add(oRowElem)
        For Each oDocDMX As IDocumentElement In lstDEX
          ' Add cell to each row
          Dim oColElem As XElement = New XElement(IIf(bXSD, galtarixNs + "TABLEFIELD", CType("TABLEFIELD", XName)), dicColValues(oDocDMX.ElementName).Item(rowIndex))
          oColElem.SetAttributeValue("Name", oDocDMX.ElementName)
          oRowElem.Add(oColElem)
        Next
      Next
      ' Add table to Xml
      Me.m_oRoot.Add(oTableElem)
    Next

    ' Up to now, return true all time
    Return True
  End Function

  ''' <summary>
  ''' Build the Folder element
  ''' </summary>
  ''' <param name="docElements">Document element collection</param>
  ''' <param name="oBackendDocument">Backend document instance</param>
  ''' <returns>True if element being built successfully - otherwise false</returns>
  ''' <remarks></remarks>
  Private Function BuildFolderIndexElement(ByVal docElements As List(Of IDocumentElement), ByVal oBackendDocument As IBackendDocument) As Boolean
    ' Get only folder indexes of document
    Dim lstFolderIndex As IEnumerable(Of IDocumentElement) = Nothing
    If oBackendDocument.SkipExportingEmptyIndexFieldValue Then
      lstFolderIndex = From col As IDocumentElement In docElements
                       Where col.ContainerType = 1 And col.ElementType = "DOCUMENTINDEX" And Not col.ElementValue = Nothing
                       Select col
    Else
      lstFolderIndex = From col As IDocumentElement In docElements
                       Where col.ContainerType = 1 And col.ElementType = "DOCUMENTINDEX"
                       Select col
    End If

    ' Get the list of containers
    Dim lstContainer As List(Of String) = lstFolderIndex.GroupBy(Function(x) x.ContainerName).
                                           Select(Function(y) y.FirstOrDefault().ContainerName).ToList()
    ' Create FolderIndex element
    For Each strContactorName As String In lstContainer
      Dim oFolderElem As XElement = New XElement(IIf(bXSD, galtarixNs + "FOLDERINDEX", CType("FOLDERINDEX", XName)), "")
      Dim strFolderName As String = strContactorName
      oFolderElem.SetAttributeValue("Name", strFolderName)

      ' Get all DEX in a Folder
      Dim lstDEX As List(Of IDocumentElement) = (From oDE As IDocumentElement In lstFolderIndex
                                                 Where oDE.ContainerName = strFolderName
                                                 Select oDE).ToList()
      Dim strFieldName As String = String.Empty
      For Each oDEX As IDocumentElement In lstDEX
        ' Only a name equal to the one just before it is skipped, so duplicate field names are
        ' dropped only when they are adjacent.
        If oDEX.ElementName = strFieldName Then
          ' we don't need add value of a dex twice.
          Continue For
        End If
        strFieldName = oDEX.ElementName
        Dim oFolderFieldElem As XElement = New XElement(IIf(bXSD, galtarixNs + "FOLDERFIELD", CType("FOLDERFIELD", XName)), oDEX.ElementValue)
        ' The element name is the container name plus three more characters, then the field name.
        ' Example: for container "Addr" (4 characters), the first 7 characters are removed,
        ' leaving the field name. A name shorter than that makes Remove throw.
        Dim strFolderFieldName As String = oDEX.ElementName.Remove(0, oDEX.ContainerName.Length + 3)
        oFolderFieldElem.SetAttributeValue("Name", strFolderFieldName)
        oFolderElem.Add(oFolderFieldElem)
      Next
      Me.m_oRoot.Add(oFolderElem)
    Next

    Return True
  End Function

  ''' <summary>
  ''' Build the Batch index element
  ''' </summary>
  ''' <param name="docElements">Document element collection</param>
  ''' <param name="oBackendDocument">Backend document instance</param>
  ''' <returns>True if element being built successfully - otherwise false</returns>
  ''' <remarks></remarks>
  Private Function BuildBatchIndexElement(ByVal docElements As List(Of IDocumentElement), ByVal oBackendDocument As IBackendDocument) As Boolean
    ' Get only batch indexes of document
    Dim batchIndexElem As List(Of IDocumentElement) = Nothing
    If oBackendDocument.SkipExportingEmptyIndexFieldValue Then
      batchIndexElem = (From col As IDocumentElement In docElements
                    Where col.ElementType = "BATCHINDEX" And col.ContainerType = 0 _
                      And Not col.ElementValue = Nothing
                    Select col).GroupBy(Function(y) y.ElementName).Select(Function(z) z.FirstOrDefault()).ToList()
    Else
      ' Exporting including empty index field values
      batchIndexElem = (From col As IDocumentElement In docElements
                      Where col.ElementType = "BATCHINDEX" And col.ContainerType = 0
                      Select col).GroupBy(Function(y) y.ElementName).Select(Function(z) z.FirstOrDefault()).ToList()
    End If

    ' Add batch index nodes to Galtarix Index file
    For Each oDoc As IDocumentElement In batchIndexElem
      Dim oBatchElement As XElement = New XElement(IIf(bXSD, galtarixNs + oDoc.ElementType, CType(oDoc.ElementType, XName)), oDoc.ElementValue)

      Dim sAttributeName As String = "Name"

      ' Set the Name attribute of element.
      oBatchElement.SetAttributeValue(sAttributeName, oDoc.ElementName)

      ' Add element to root
      Me.m_oRoot.Add(oBatchElement)
    Next
    Return True
  End Function

  ''' <summary>
  ''' Build the Galtarix index element
  ''' </summary>
  ''' <param name="docElements">Document element collection</param>
  ''' <param name="oBackendDocument">Backend document instance</param>
  ''' <returns>True if element being built successfully - otherwise false</returns>
  ''' <remarks></remarks>
  Private Function BuildGaltarixValueElement(ByVal docElements As List(Of IDocumentElement), ByVal oBackendDocument As IBackendDocument) As Boolean
    Dim lstGaltarix As List(Of IDocumentElement) = Nothing

    If oBackendDocument.SkipExportingEmptyIndexFieldValue Then
      lstGaltarix = (From oDE As IDocumentElement In docElements
                  Where oDE.ElementType = "KOFAXVALUE" And oDE.ContainerType = 0 _
                    And Not oDE.ElementValue = Nothing
                  Select oDE).GroupBy(Function(y) y.ElementName).Select(Function(z) z.FirstOrDefault()).ToList()
    Else
      ' Exporting including empty index field values
      lstGaltarix = (From oDE As IDocumentElement In docElements
                  Where oDE.ElementType = "KOFAXVALUE" And oDE.ContainerType = 0
                  Select oDE).GroupBy(Function(y) y.ElementName).Select(Function(z) z.FirstOrDefault()).ToList()
    End If

    For Each oGaltarix As IDocumentElement In lstGaltarix
      Dim oGaltarixElement As XElement = New XElement(IIf(bXSD, galtarixNs + oGaltarix.ElementType, CType(oGaltarix.ElementType, XName)), oGaltarix.ElementValue)

      Dim sAttributeName As String = "Name"

      ' set the Name attribute of element.
      oGaltarixElement.SetAttributeValue(sAttributeName, oGaltarix.ElementName)

      ' add element to root
      Me.m_oRoot.Add(oGaltarixElement)
    Next
    Return True
  End Function

  Private Function IsBatchField(docElement As IDocumentElement) As Boolean
    Dim galtarixValue As String = docElement.ElementName
    Return m_galtarixValuesForBatch.Contains(galtarixValue)
  End Function

  ''' <summary>
  ''' Build the text cosntant element
  ''' </summary>
  ''' <param name="docElements">Document element collection</param>
  ''' <param name="oBackendDocument">Backend document instance</param>
  ''' <returns>True if element being built successfully - otherwise false</returns>
  ''' <remarks></remarks>
  Private Function BuildTextConstantElement(ByVal docElements As List(Of IDocumentElement), ByVal oBackendDocument As IBackendDocument) As Boolean
    Dim lstCostants As List(Of IDocumentElement) = Nothing
    If oBackendDocument.SkipExportingEmptyIndexFieldValue Then
      lstCostants = (From col As IDocumentElement In docElements
                     Where col.ElementType = "TEXTCONSTANT" And col.ContainerType = 0 And Not col.ElementValue = Nothing
                     Select col).ToList()
    Else
      ' Exporting including empty index field values
      lstCostants = (From col As IDocumentElement In docElements
                     Where col.ElementType = "TEXTCONSTANT" And col.ContainerType = 0
                     Select col).ToList()
    End If

    ' Add textconstant nodes to Galtarix Index file
    For Each oTextConstant As IDocumentElement In lstCostants
      ' The constant's text comes from ElementName, not ElementValue. Constants are not grouped,
      ' so repeated ones all appear and are told apart by Sequence.
      Dim oTextConstantElement As XElement = New XElement(IIf(bXSD, galtarixNs + oTextConstant.ElementType, CType(oTextConstant.ElementType, XName)), oTextConstant.ElementName)

      Dim sAttributeName As String = "Sequence"
      ' If the element is TEXTCONSTANT dex, just add "Sequence" attribute contain textconstant's sequence.
      oTextConstantElement.SetAttributeValue(sAttributeName, oTextConstant.Sequence)

      ' add element to root
      Me.m_oRoot.Add(oTextConstantElement)
    Next

    Return True
  End Function

  ''' <summary>
  ''' Deletes the images and the per-document Xml file this connector has written; a merged single xml file is kept.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub RollbackExported() Implements IConnector.RollbackExported
    For Each strPath As String In Me.oListExported
      ' Delete all exported files
      Me.m_oFileUtil.Delete(strPath)
    Next
  End Sub

  ''' <summary>
  ''' Verify that whether a Xslt file is a valid or not
  ''' </summary>
  ''' <param name="strXSLTContent">Xslt File Content</param>
  ''' <returns>Boolean - True if Xslt file is valid and otherwise false</returns>
  ''' <remarks></remarks>
  Public Shared Function IsValidatedXSLT(ByVal strXSLTContent As String) As Boolean
    Try
      ' Load content of XSLT file
      Dim stylesheet As XElement = XElement.Parse(strXSLTContent)
      ' A sample document containing every element type is used to check that the stylesheet loads
      ' and runs. Any exception from parsing, loading or transforming makes the result False, and
      ' the output is discarded.
      Dim input As XElement = XElement.Parse("<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & "<DOCUMENT xmlns=""www.galtarix.com"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""www.galtarix.com "">" & vbCrLf &
                                             "<EXTERNALFILES>" & vbCrLf &
                                             "<PRIMARYFILE FileName=""string"">string</PRIMARYFILE>" & vbCrLf &
                                             "<SECONDARYFILE FileName=""string"">string</SECONDARYFILE>" & vbCrLf &
                                             "</EXTERNALFILES>" & vbCrLf &
                                             "<OCRTEXTFILES>" & vbCrLf &
                                             "<OCRTEXTFILE FileName=""string"">string</OCRTEXTFILE>" & vbCrLf &
                                             "</OCRTEXTFILES>" & vbCrLf &
                                             "<DOCUMENTINDEX Name=""string"">string</DOCUMENTINDEX>" & vbCrLf &
                                             "<TABLEINDEX Name=""string"">" & vbCrLf &
                                             "<ROW>" & vbCrLf &
                                             "<TABLEFIELD Name=""string"">string</TABLEFIELD>" & vbCrLf &
                                             "</ROW>" & vbCrLf &
                                             "</TABLEINDEX>" & vbCrLf &
                                             "<FOLDERINDEX Name=""string"">" & vbCrLf &
                                             "<FOLDERFIELD Name=""string"">string</FOLDERFIELD>" & vbCrLf &
                                             "</FOLDERINDEX>" & vbCrLf &
                                             "<BATCHINDEX Name=""string"">string</BATCHINDEX>" & vbCrLf &
                                             "<KOFAXVALUE Name=""string"">string</KOFAXVALUE>" & vbCrLf &
                                             "<TEXTCONSTANT Sequence=""7995"">string</TEXTCONSTANT>" & vbCrLf &
                                             "</DOCUMENT>")
      ' Prepare the xslt transformation
      Using sw As New StringWriter()
        Dim xtrans As New XslCompiledTransform()
        xtrans.Load(stylesheet.CreateReader())
        xtrans.Transform(input.CreateReader(), Nothing, sw)

      End Using
    Catch ex As Exception
      Return False
    End Try

    Return True
  End Function

  ''' <summary>
  ''' Get Galtarix value by name
  ''' </summary>
  ''' <param name="docElements">Document element collection</param>
  ''' <param name="elementName">Element name</param>
  ''' <returns>Galtarix value as string. If the galtarix value could not be found, then return nothing</returns>
  ''' <remarks></remarks>
  Private Function GetGaltarixValueByName(ByVal docElements As List(Of IDocumentElement), ByVal elementName As String) As String
    For Each docElement As IDocumentElement In docElements
      ' The first value element with this name wins. Nothing is returned when there is none, and
      ' the caller then skips that lookup.
      If docElement.ElementType = "KOFAXVALUE" And docElement.ElementName = elementName Then
        Return docElement.ElementValue
      End If
    Next

    Return Nothing
  End Function

#Region " Member variables "
  Private ReadOnly oListExported As New List(Of String)

#End Region
End Class
