' Stand-in for the release module's setup and release data objects, kept in a batch class file (XML) that the host names.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Xml.Linq

Namespace Global.Galtarix.ReleaseLib

    Public Interface IReleaseSetupData
        Property _Separators As Integer
        Sub Apply()
        ReadOnly Property BatchClassDescription As String
        ReadOnly Property BatchClassID As Integer
        ReadOnly Property BatchClassName As String
        ReadOnly Property BatchClassSupportsNonImageFiles As Integer
        ReadOnly Property BatchFields As BatchFields
        ReadOnly Property BatchVariableNames As Object
        Property ConnectString As String
        ReadOnly Property CustomProperties As CustomProperties
        ReadOnly Property DocClassID As Integer
        ReadOnly Property DocClassName As String
        ReadOnly Property ExternalBatchClassID As Integer
        Property ImageFilePath As String
        Property ImageType As Integer
        ReadOnly Property ImageTypes As Object
        ReadOnly Property IndexFields As IndexFields
        ReadOnly Property GaltarixPDFDocClassEnabled As Integer
        Property GaltarixPDFPath As String
        Property GaltarixPDFReleaseScriptEnabled As Boolean
        ReadOnly Property Links As Links
        Sub LogError(err1 As Integer, err2 As Integer, err3 As Integer, errorMessage As String, codeModule As String, lineNumber As Integer)
        Property Name As String
        ReadOnly Property [New] As Integer
        Property Password As String
        Sub Refresh(Optional doTransaction As Integer = 1)
        ReadOnly Property RowSeparator As String
        ReadOnly Property ServicePackVersion As Integer
        Property SkipFirstPage As Integer
        Property StorageType As KfxStorageType
        Property TableName As String
        ReadOnly Property TextFileEnabled As Integer
        Property TextFilePath As String
        ReadOnly Property UseOriginalFileNames As Integer
        Property UserName As String
    End Interface

    Public Interface IReleaseData
        Sub CopyGaltarixPDFFile()
        Sub CopyGaltarixPDFFileToPath(pathName As String)
        ReadOnly Property BatchClassDescription As String
        ReadOnly Property BatchClassID As Integer
        ReadOnly Property BatchClassName As String
        ReadOnly Property BatchDescription As String
        ReadOnly Property BatchName As String
        ReadOnly Property ConnectString As String
        ReadOnly Property ContextID As Integer
        ReadOnly Property CustomProperties As CustomProperties
        ReadOnly Property DocClassID As Integer
        ReadOnly Property DocClassName As String
        Property DocumentCustomStorageString(name As String) As String
        Sub DoneWithContext()
        ReadOnly Property ImageFilePath As String
        ReadOnly Property ImageFiles As ImageFiles
        ReadOnly Property GaltarixPDFFileName As String
        ReadOnly Property GaltarixPDFPath As String
        ReadOnly Property GaltarixPDFReleaseScriptEnabled As Boolean
        Sub LogError(err1 As Integer, err2 As Integer, err3 As Integer, errorMessage As String, codeModule As String, lineNumber As Integer)
        ReadOnly Property Name As String
        ReadOnly Property Password As String
        Property RepositoryDocumentID As String
        ReadOnly Property RowSeparator As String
        Sub SendMessage(messageString As String, errorNumber As Integer, infoRet As KfxInfoReturnValue)
        ReadOnly Property ServicePackVersion As Integer
        Sub SetContext(contextID As Integer)
        ReadOnly Property StorageType As KfxStorageType
        ReadOnly Property TableName As String
        ReadOnly Property TextFilePath As String
        ReadOnly Property TextFiles As TextFiles
        ReadOnly Property UniqueDocumentID As Integer
        ReadOnly Property UseOriginalFileNames As Integer
        ReadOnly Property UserName As String
        ReadOnly Property Values As Values
    End Interface

    ''' <summary>
    ''' The batch class file: batch class, its document classes with index fields and release
    ''' setups, and batches of documents whose pages are files beside it.
    ''' </summary>
    Public Class BatchClassFile
        Public ReadOnly Property FilePath As String
        Public ReadOnly Property Root As XElement
        ''' <summary>Host log: LogError entries of the setup and release data.</summary>
        Public ReadOnly Property ErrorLog As New List(Of String)
        ''' <summary>SendMessage entries of the release data.</summary>
        Public ReadOnly Property Messages As New List(Of String)

        Public Sub New(filePath As String)
            Me.FilePath = Path.GetFullPath(filePath)
            Root = XElement.Load(Me.FilePath)
        End Sub

        Public Sub Save()
            Root.Save(FilePath)
        End Sub

        Public Function DocumentClass(name As String) As XElement
            Dim element = Root.Elements("DocumentClass").FirstOrDefault(Function(e) Attr(e, "Name") = name)
            If element Is Nothing Then Throw New ArgumentException("No document class " & name)
            Return element
        End Function

        ''' <summary>The release setup of a script for a document class, made empty when there is none yet.</summary>
        Public Function Setup(docClassName As String, scriptName As String) As XElement
            Dim docClass = DocumentClass(docClassName)
            Dim element = docClass.Elements("ReleaseSetup").FirstOrDefault(Function(e) Attr(e, "Name") = scriptName)
            If element Is Nothing Then
                element = New XElement("ReleaseSetup", New XAttribute("Name", scriptName))
                docClass.Add(element)
            End If
            Return element
        End Function

        Public Function FullPath(relative As String) As String
            Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(FilePath), relative))
        End Function

        Public Shared Function Attr(element As XElement, name As String, Optional defaultValue As String = "") As String
            Dim attribute = element?.Attribute(name)
            Return If(attribute Is Nothing, defaultValue, attribute.Value)
        End Function

        ''' <summary>A COM boolean, as the engine gives its flags: True is -1, False 0.</summary>
        Public Shared Function ComBool(value As String) As Integer
            Return If(CInt(value) <> 0, -1, 0)
        End Function

        Friend Sub FillFields(docClassName As String, indexFields As IndexFields, batchFields As BatchFields)
            Dim id As Integer = 0
            For Each f In DocumentClass(docClassName).Elements("IndexField")
                id += 1
                ' A folder's index field is named "[folder class].field", the folder class name plus three
                ' characters before the field's name, as the release scripts take it apart.
                Dim name As String = If(Attr(f, "FolderClassName") = String.Empty, Attr(f, "Name"), "[" & Attr(f, "FolderClassName") & "]." & Attr(f, "FolderIndexFieldName"))
                indexFields.Add(New IndexField With {.Name = name, .FieldID = id, .Type = CType(CInt(Attr(f, "Type", "1")), KfxIndexFieldType),
                    .FieldTypeName = Attr(f, "TypeName"), .FieldTypeLength = CShort(Attr(f, "Length", "0")),
                    .TableName = Attr(f, "TableName"), .FolderClassName = Attr(f, "FolderClassName"), .FolderIndexFieldName = Attr(f, "FolderIndexFieldName")})
            Next
            For Each f In Root.Elements("BatchField")
                batchFields.Add(New BatchField With {.Name = Attr(f, "Name"), .Type = CType(CInt(Attr(f, "Type", "1")), KfxIndexFieldType)})
            Next
        End Sub

        Friend Sub ReadSetup(setup As XElement, customProperties As CustomProperties, links As Links)
            For Each p In setup.Elements("CustomProperty")
                customProperties.Add(Attr(p, "Name"), Attr(p, "Value"))
            Next
            For Each l In setup.Elements("Link")
                links.Add(Attr(l, "Source"), CType(CInt(Attr(l, "SourceType", "-1")), KfxLinkSourceType), Attr(l, "Destination"))
            Next
        End Sub

        Friend Sub LogError(err1 As Integer, errorMessage As String, codeModule As String)
            ErrorLog.Add(String.Format("{0} [{1}] {2}", codeModule, err1, errorMessage))
        End Sub
    End Class

    ''' <summary>
    ''' The setup data Administration hands a release setup script. Apply writes the settings,
    ''' custom properties and links back to the batch class file; Refresh reads them again.
    ''' </summary>
    Public Class ReleaseSetupData
        Implements IReleaseSetupData

        ''' <summary>The capture values the host can give a link of source type KFX_REL_VARIABLE.</summary>
        Public Shared ReadOnly CaptureValueNames As String() = {"Batch Name", "Batch Description", "Batch Class Name", "Batch Class Description", "Document Class Name", "Document ID", "Release Date", "Release Time"}

        Private ReadOnly _file As BatchClassFile
        Private ReadOnly _docClassName As String
        Private _setup As XElement

        Public Sub New(file As BatchClassFile, docClassName As String, scriptName As String)
            _file = file
            _docClassName = docClassName
            Name = scriptName
            _file.FillFields(docClassName, IndexFields, BatchFields)
            For Each t In file.Root.Elements("ImageType")
                _imageTypes.Add(New ImageType With {.Type = CInt(BatchClassFile.Attr(t, "Type")), .Description = BatchClassFile.Attr(t, "Description"), .MultiplePage = CInt(BatchClassFile.Attr(t, "MultiplePage", "0"))})
            Next
            Refresh()
        End Sub

        Public ReadOnly Property File As BatchClassFile
            Get
                Return _file
            End Get
        End Property

        Public Sub Refresh(Optional doTransaction As Integer = 1) Implements IReleaseSetupData.Refresh
            _setup = _file.Setup(_docClassName, Name)
            _new = If(_setup.HasAttributes AndAlso _setup.Attributes().Count() > 1, 0, 1)
            Dim a = Function(n As String, d As String) BatchClassFile.Attr(_setup, n, d)
            ImageFilePath = a("ImageFilePath", "")
            TextFilePath = a("TextFilePath", "")
            ImageType = CInt(a("ImageType", "-1"))
            SkipFirstPage = CInt(a("SkipFirstPage", "0"))
            UserName = a("UserName", "")
            Password = a("Password", "")
            ConnectString = a("ConnectString", "")
            TableName = a("TableName", "")
            GaltarixPDFPath = a("GaltarixPDFPath", "")
            GaltarixPDFReleaseScriptEnabled = CBool(a("GaltarixPDFReleaseScriptEnabled", "False"))
            _Separators = CInt(a("Separators", "0"))
            CustomProperties.RemoveAll()
            Links.RemoveAll()
            _file.ReadSetup(_setup, CustomProperties, Links)
        End Sub

        Public Sub Apply() Implements IReleaseSetupData.Apply
            _setup = _file.Setup(_docClassName, Name)
            _setup.RemoveAll()
            _setup.Add(New XAttribute("Name", Name), New XAttribute("ImageFilePath", ImageFilePath), New XAttribute("TextFilePath", TextFilePath),
                       New XAttribute("ImageType", ImageType), New XAttribute("SkipFirstPage", SkipFirstPage), New XAttribute("UserName", UserName),
                       New XAttribute("Password", Password), New XAttribute("ConnectString", ConnectString), New XAttribute("TableName", TableName),
                       New XAttribute("GaltarixPDFPath", GaltarixPDFPath), New XAttribute("GaltarixPDFReleaseScriptEnabled", GaltarixPDFReleaseScriptEnabled),
                       New XAttribute("Separators", _Separators))
            For Each p As ICustomProperty In CustomProperties
                _setup.Add(New XElement("CustomProperty", New XAttribute("Name", p.Name), New XAttribute("Value", If(p.Value, ""))))
            Next
            For Each l As ILink In Links
                _setup.Add(New XElement("Link", New XAttribute("Source", If(l.Source, "")), New XAttribute("SourceType", CInt(l.SourceType)), New XAttribute("Destination", l.Destination)))
            Next
            _file.Save()
            _new = 0
        End Sub

        Public Property _Separators As Integer Implements IReleaseSetupData._Separators
        Public ReadOnly Property BatchClassDescription As String Implements IReleaseSetupData.BatchClassDescription
            Get
                Return BatchClassFile.Attr(_file.Root, "Description")
            End Get
        End Property
        Public ReadOnly Property BatchClassID As Integer Implements IReleaseSetupData.BatchClassID
            Get
                Return CInt(BatchClassFile.Attr(_file.Root, "ID", "0"))
            End Get
        End Property
        Public ReadOnly Property BatchClassName As String Implements IReleaseSetupData.BatchClassName
            Get
                Return BatchClassFile.Attr(_file.Root, "Name")
            End Get
        End Property
        Public ReadOnly Property BatchClassSupportsNonImageFiles As Integer Implements IReleaseSetupData.BatchClassSupportsNonImageFiles
            Get
                Return BatchClassFile.ComBool(BatchClassFile.Attr(_file.Root, "SupportsNonImageFiles", "0"))
            End Get
        End Property
        Public ReadOnly Property BatchFields As New BatchFields Implements IReleaseSetupData.BatchFields
        Public ReadOnly Property BatchVariableNames As Object Implements IReleaseSetupData.BatchVariableNames
            Get
                Return CaptureValueNames
            End Get
        End Property
        Public Property ConnectString As String Implements IReleaseSetupData.ConnectString
        Public ReadOnly Property CustomProperties As New CustomProperties Implements IReleaseSetupData.CustomProperties
        Public ReadOnly Property DocClassID As Integer Implements IReleaseSetupData.DocClassID
            Get
                Return CInt(BatchClassFile.Attr(_file.DocumentClass(_docClassName), "ID", "0"))
            End Get
        End Property
        Public ReadOnly Property DocClassName As String Implements IReleaseSetupData.DocClassName
            Get
                Return _docClassName
            End Get
        End Property
        Public ReadOnly Property ExternalBatchClassID As Integer Implements IReleaseSetupData.ExternalBatchClassID
            Get
                Return BatchClassID
            End Get
        End Property
        Public Property ImageFilePath As String Implements IReleaseSetupData.ImageFilePath
        Public Property ImageType As Integer Implements IReleaseSetupData.ImageType
        Private ReadOnly _imageTypes As New List(Of ImageType)
        Public ReadOnly Property ImageTypes As Object Implements IReleaseSetupData.ImageTypes
            Get
                Return _imageTypes
            End Get
        End Property
        Public ReadOnly Property IndexFields As New IndexFields Implements IReleaseSetupData.IndexFields
        Public ReadOnly Property GaltarixPDFDocClassEnabled As Integer Implements IReleaseSetupData.GaltarixPDFDocClassEnabled
            Get
                Return BatchClassFile.ComBool(BatchClassFile.Attr(_file.DocumentClass(_docClassName), "PDFEnabled", "0"))
            End Get
        End Property
        Public Property GaltarixPDFPath As String Implements IReleaseSetupData.GaltarixPDFPath
        Public Property GaltarixPDFReleaseScriptEnabled As Boolean Implements IReleaseSetupData.GaltarixPDFReleaseScriptEnabled
        Public ReadOnly Property Links As New Links Implements IReleaseSetupData.Links

        Public Sub LogError(err1 As Integer, err2 As Integer, err3 As Integer, errorMessage As String, codeModule As String, lineNumber As Integer) Implements IReleaseSetupData.LogError
            _file.LogError(err1, errorMessage, codeModule)
        End Sub

        Public Property Name As String Implements IReleaseSetupData.Name
        Private _new As Integer
        Public ReadOnly Property [New] As Integer Implements IReleaseSetupData.[New]
            Get
                Return _new
            End Get
        End Property
        Public Property Password As String Implements IReleaseSetupData.Password
        Public ReadOnly Property RowSeparator As String Implements IReleaseSetupData.RowSeparator
            Get
                Return BatchClassFile.Attr(_file.Root, "RowSeparator", ";")
            End Get
        End Property
        Public ReadOnly Property ServicePackVersion As Integer Implements IReleaseSetupData.ServicePackVersion
        Public Property SkipFirstPage As Integer Implements IReleaseSetupData.SkipFirstPage
        Public Property StorageType As KfxStorageType Implements IReleaseSetupData.StorageType
        Public Property TableName As String Implements IReleaseSetupData.TableName
        Public ReadOnly Property TextFileEnabled As Integer Implements IReleaseSetupData.TextFileEnabled
            Get
                Return BatchClassFile.ComBool(BatchClassFile.Attr(_file.Root, "TextFileEnabled", "0"))
            End Get
        End Property
        Public Property TextFilePath As String Implements IReleaseSetupData.TextFilePath
        Public ReadOnly Property UseOriginalFileNames As Integer Implements IReleaseSetupData.UseOriginalFileNames
            Get
                Return CInt(BatchClassFile.Attr(_file.Root, "UseOriginalFileNames", "0"))
            End Get
        End Property
        Public Property UserName As String Implements IReleaseSetupData.UserName
    End Class

    ''' <summary>
    ''' The release data the Release module hands a release script: the applied setup of the
    ''' document class and, for the current document, its pages and the values of the setup's
    ''' links. The host sets it once and moves it from document to document with SetDocument.
    ''' </summary>
    Public Class ReleaseData
        Implements IReleaseData

        Private ReadOnly _setup As ReleaseSetupData
        Private _batch As XElement
        Private _document As XElement

        Public Sub New(setup As ReleaseSetupData, batch As XElement, document As XElement)
            _setup = setup
            For Each p As ICustomProperty In setup.CustomProperties
                CustomProperties.Add(p.Name, p.Value)
            Next
            _imageFiles = New ImageFiles(UseOriginalFileNames <> 0)
            _textFiles = New TextFiles(setup.TextFilePath)
            SetDocument(batch, document)
        End Sub

        ''' <summary>
        ''' Makes the document of the batch the current one; the collections the script holds are
        ''' refilled in place.
        ''' </summary>
        Public Sub SetDocument(batch As XElement, document As XElement)
            _batch = batch
            _document = document
            _imageFiles.RemoveAll()
            _imageFiles.DocumentID = UniqueDocumentID
            _textFiles.RemoveAll()
            Values.RemoveAll()
            For Each page In document.Elements("Page")
                _imageFiles.Add(New ImageFile With {.FileName = File.FullPath(BatchClassFile.Attr(page, "File")), .ImageType = CInt(BatchClassFile.Attr(page, "ImageType", "6")),
                    .NonImageFileExtension = BatchClassFile.Attr(page, "NonImageFileExtension"), .RawOriginalFileName = BatchClassFile.Attr(page, "RawOriginalFileName")})
            Next
            For Each textElement In document.Elements("TextFile")
                _textFiles.Add(New TextFile With {.FileName = File.FullPath(BatchClassFile.Attr(textElement, "File")), .DocumentID = UniqueDocumentID})
            Next
            For Each l As ILink In _setup.Links
                Values.Add(New Value(l.Source, l.SourceType, l.Destination, ValueOf(l.Source, l.SourceType)))
            Next
        End Sub

        Private ReadOnly Property File As BatchClassFile
            Get
                Return _setup.File
            End Get
        End Property

        ''' <summary>The value the host gives a link source for this document.</summary>
        Private Function ValueOf(source As String, sourceType As KfxLinkSourceType) As String
            Select Case sourceType
                Case KfxLinkSourceType.KFX_REL_INDEXFIELD
                    Return BatchClassFile.Attr(_document.Elements("IndexValue").FirstOrDefault(Function(e) BatchClassFile.Attr(e, "Name") = source), "Value")
                Case KfxLinkSourceType.KFX_REL_BATCHFIELD
                    Return BatchClassFile.Attr(_batch.Elements("BatchFieldValue").FirstOrDefault(Function(e) BatchClassFile.Attr(e, "Name") = source), "Value")
                Case KfxLinkSourceType.KFX_REL_DOCUMENTID
                    Return UniqueDocumentID.ToString()
                Case KfxLinkSourceType.KFX_REL_VARIABLE
                    Select Case Array.IndexOf(ReleaseSetupData.CaptureValueNames, source)
                        Case 0 : Return BatchName
                        Case 1 : Return BatchDescription
                        Case 2 : Return BatchClassName
                        Case 3 : Return BatchClassDescription
                        Case 4 : Return DocClassName
                        Case 5 : Return UniqueDocumentID.ToString()
                        Case 6 : Return Date.Now.ToShortDateString()
                        Case 7 : Return Date.Now.ToLongTimeString()
                    End Select
                    Return String.Empty
                Case KfxLinkSourceType.KFX_REL_TEXTCONSTANT
                    ' The host fills {@index field}, {$batch field} and {capture value} in a text constant; other text stays.
                    Return Text.RegularExpressions.Regex.Replace(source, "\{([@$]?)([^{}]+)\}",
                        Function(m)
                            Select Case m.Groups(1).Value
                                Case "@" : Return ValueOf(m.Groups(2).Value, KfxLinkSourceType.KFX_REL_INDEXFIELD)
                                Case "$" : Return ValueOf(m.Groups(2).Value, KfxLinkSourceType.KFX_REL_BATCHFIELD)
                            End Select
                            If Array.IndexOf(ReleaseSetupData.CaptureValueNames, m.Groups(2).Value) < 0 Then Return m.Value
                            Return ValueOf(m.Groups(2).Value, KfxLinkSourceType.KFX_REL_VARIABLE)
                        End Function)
                Case Else
                    Return source
            End Select
        End Function

        Public ReadOnly Property CustomProperties As New CustomProperties Implements IReleaseData.CustomProperties
        Public ReadOnly Property Values As New Values Implements IReleaseData.Values
        Private ReadOnly _imageFiles As ImageFiles
        Public ReadOnly Property ImageFiles As ImageFiles Implements IReleaseData.ImageFiles
            Get
                Return _imageFiles
            End Get
        End Property
        Private ReadOnly _textFiles As TextFiles
        Public ReadOnly Property TextFiles As TextFiles Implements IReleaseData.TextFiles
            Get
                Return _textFiles
            End Get
        End Property

        ''' <summary>The document's PDF file (made by the PDF generator), if any.</summary>
        Public ReadOnly Property GaltarixPDFFileName As String Implements IReleaseData.GaltarixPDFFileName
            Get
                Dim pdf As String = BatchClassFile.Attr(_document, "Pdf")
                Return If(pdf = String.Empty, String.Empty, File.FullPath(pdf))
            End Get
        End Property

        Public Sub CopyGaltarixPDFFileToPath(pathName As String) Implements IReleaseData.CopyGaltarixPDFFileToPath
            If GaltarixPDFFileName = String.Empty Then Return
            IO.File.Copy(GaltarixPDFFileName, Path.Combine(pathName, Hex(UniqueDocumentID).PadLeft(8, "0"c) & ".PDF"), True)
        End Sub

        Public Sub CopyGaltarixPDFFile() Implements IReleaseData.CopyGaltarixPDFFile
            CopyGaltarixPDFFileToPath(GaltarixPDFPath)
        End Sub

        Public ReadOnly Property BatchClassDescription As String Implements IReleaseData.BatchClassDescription
            Get
                Return _setup.BatchClassDescription
            End Get
        End Property
        Public ReadOnly Property BatchClassID As Integer Implements IReleaseData.BatchClassID
            Get
                Return _setup.BatchClassID
            End Get
        End Property
        Public ReadOnly Property BatchClassName As String Implements IReleaseData.BatchClassName
            Get
                Return _setup.BatchClassName
            End Get
        End Property
        Public ReadOnly Property BatchDescription As String Implements IReleaseData.BatchDescription
            Get
                Return BatchClassFile.Attr(_batch, "Description")
            End Get
        End Property
        Public ReadOnly Property BatchName As String Implements IReleaseData.BatchName
            Get
                Return BatchClassFile.Attr(_batch, "Name")
            End Get
        End Property
        Public ReadOnly Property ConnectString As String Implements IReleaseData.ConnectString
            Get
                Return _setup.ConnectString
            End Get
        End Property
        Public ReadOnly Property ContextID As Integer Implements IReleaseData.ContextID

        Public Sub SetContext(contextID As Integer) Implements IReleaseData.SetContext
            _ContextID = contextID
        End Sub

        Public Sub DoneWithContext() Implements IReleaseData.DoneWithContext
            _ContextID = 0
        End Sub

        Public ReadOnly Property DocClassID As Integer Implements IReleaseData.DocClassID
            Get
                Return _setup.DocClassID
            End Get
        End Property
        Public ReadOnly Property DocClassName As String Implements IReleaseData.DocClassName
            Get
                Return _setup.DocClassName
            End Get
        End Property

        ''' <summary>Strings a script keeps with the document; written to the batch class file.</summary>
        Public Property DocumentCustomStorageString(name As String) As String Implements IReleaseData.DocumentCustomStorageString
            Get
                Return BatchClassFile.Attr(_document.Elements("Storage").FirstOrDefault(Function(e) BatchClassFile.Attr(e, "Name") = name), "Value")
            End Get
            Set(value As String)
                _document.Elements("Storage").Where(Function(e) BatchClassFile.Attr(e, "Name") = name).Remove()
                _document.Add(New XElement("Storage", New XAttribute("Name", name), New XAttribute("Value", value)))
                File.Save()
            End Set
        End Property

        Public ReadOnly Property ImageFilePath As String Implements IReleaseData.ImageFilePath
            Get
                Return _setup.ImageFilePath
            End Get
        End Property
        Public ReadOnly Property GaltarixPDFPath As String Implements IReleaseData.GaltarixPDFPath
            Get
                Return _setup.GaltarixPDFPath
            End Get
        End Property
        Public ReadOnly Property GaltarixPDFReleaseScriptEnabled As Boolean Implements IReleaseData.GaltarixPDFReleaseScriptEnabled
            Get
                Return _setup.GaltarixPDFReleaseScriptEnabled
            End Get
        End Property

        Public Sub LogError(err1 As Integer, err2 As Integer, err3 As Integer, errorMessage As String, codeModule As String, lineNumber As Integer) Implements IReleaseData.LogError
            File.LogError(err1, errorMessage, codeModule)
        End Sub

        Public Sub SendMessage(messageString As String, errorNumber As Integer, infoRet As KfxInfoReturnValue) Implements IReleaseData.SendMessage
            File.Messages.Add(String.Format("{0} [{1}] {2}", infoRet, errorNumber, messageString))
        End Sub

        Public ReadOnly Property Name As String Implements IReleaseData.Name
            Get
                Return _setup.Name
            End Get
        End Property
        Public ReadOnly Property Password As String Implements IReleaseData.Password
            Get
                Return _setup.Password
            End Get
        End Property

        ''' <summary>The ID the repository gave the released document; written to the batch class file.</summary>
        Public Property RepositoryDocumentID As String Implements IReleaseData.RepositoryDocumentID
            Get
                Return BatchClassFile.Attr(_document, "RepositoryDocumentID")
            End Get
            Set(value As String)
                _document.SetAttributeValue("RepositoryDocumentID", value)
                File.Save()
            End Set
        End Property

        Public ReadOnly Property RowSeparator As String Implements IReleaseData.RowSeparator
            Get
                Return _setup.RowSeparator
            End Get
        End Property
        Public ReadOnly Property ServicePackVersion As Integer Implements IReleaseData.ServicePackVersion
            Get
                Return _setup.ServicePackVersion
            End Get
        End Property
        Public ReadOnly Property StorageType As KfxStorageType Implements IReleaseData.StorageType
            Get
                Return _setup.StorageType
            End Get
        End Property
        Public ReadOnly Property TableName As String Implements IReleaseData.TableName
            Get
                Return _setup.TableName
            End Get
        End Property
        Public ReadOnly Property TextFilePath As String Implements IReleaseData.TextFilePath
            Get
                Return _setup.TextFilePath
            End Get
        End Property
        Public ReadOnly Property UniqueDocumentID As Integer Implements IReleaseData.UniqueDocumentID
            Get
                Return CInt(BatchClassFile.Attr(_document, "ID", "0"))
            End Get
        End Property
        Public ReadOnly Property UseOriginalFileNames As Integer Implements IReleaseData.UseOriginalFileNames
            Get
                Return _setup.UseOriginalFileNames
            End Get
        End Property
        Public ReadOnly Property UserName As String Implements IReleaseData.UserName
            Get
                Return _setup.UserName
            End Get
        End Property
    End Class

End Namespace
