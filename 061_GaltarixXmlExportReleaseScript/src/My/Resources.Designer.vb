Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The strings of the XML export script (My/Resources.resx).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.Xml.Export.ReleaseScript.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property CancelSave() As String
            Get
                Return ResourceManager.GetString("CancelSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConfirmDeleteAllValue() As String
            Get
                Return ResourceManager.GetString("ConfirmDeleteAllValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConfirmDeleteFolder() As String
            Get
                Return ResourceManager.GetString("ConfirmDeleteFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConfirmDeleteImportedXslt() As String
            Get
                Return ResourceManager.GetString("ConfirmDeleteImportedXslt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConfirmDeleteValue() As String
            Get
                Return ResourceManager.GetString("ConfirmDeleteValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConnectorName() As String
            Get
                Return ResourceManager.GetString("ConnectorName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DestinationHeadingText() As String
            Get
                Return ResourceManager.GetString("DestinationHeadingText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmptyFolderName() As String
            Get
                Return ResourceManager.GetString("EmptyFolderName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorCustomExtensionBlank() As String
            Get
                Return ResourceManager.GetString("ErrorCustomExtensionBlank", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorDuplicatedFileName() As String
            Get
                Return ResourceManager.GetString("ErrorDuplicatedFileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorFileNameEmpty() As String
            Get
                Return ResourceManager.GetString("ErrorFileNameEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorXsltFileMissing() As String
            Get
                Return ResourceManager.GetString("ErrorXsltFileMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileNameEmpty() As String
            Get
                Return ResourceManager.GetString("FileNameEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileNameExists() As String
            Get
                Return ResourceManager.GetString("FileNameExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FolderLengthExceed() As String
            Get
                Return ResourceManager.GetString("FolderLengthExceed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GaltarixPDF() As String
            Get
                Return ResourceManager.GetString("GaltarixPDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GaltarixPDFNotEnabled() As String
            Get
                Return ResourceManager.GetString("GaltarixPDFNotEnabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GaltarixPDFNotExported() As String
            Get
                Return ResourceManager.GetString("GaltarixPDFNotExported", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GaltarixPdfFileNotExist() As String
            Get
                Return ResourceManager.GetString("GaltarixPdfFileNotExist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ImageStorage() As String
            Get
                Return ResourceManager.GetString("ImageStorage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidExtension() As String
            Get
                Return ResourceManager.GetString("InvalidExtension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidFileName() As String
            Get
                Return ResourceManager.GetString("InvalidFileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidFileNameWithName() As String
            Get
                Return ResourceManager.GetString("InvalidFileNameWithName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidFolderName() As String
            Get
                Return ResourceManager.GetString("InvalidFolderName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidPath() As String
            Get
                Return ResourceManager.GetString("InvalidPath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidRowValue() As String
            Get
                Return ResourceManager.GetString("InvalidRowValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Invalid_XSLT_Content() As String
            Get
                Return ResourceManager.GetString("Invalid_XSLT_Content", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property JPGJPEGCompression() As String
            Get
                Return ResourceManager.GetString("JPGJPEGCompression", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MissingImageType() As String
            Get
                Return ResourceManager.GetString("MissingImageType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MissingOcrFile() As String
            Get
                Return ResourceManager.GetString("MissingOcrFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MultipageTiffG4() As String
            Get
                Return ResourceManager.GetString("MultipageTiffG4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MultipageTiffJPEG() As String
            Get
                Return ResourceManager.GetString("MultipageTiffJPEG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MultipageTiffLZWCompression() As String
            Get
                Return ResourceManager.GetString("MultipageTiffLZWCompression", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MultipageTiffUncompressed() As String
            Get
                Return ResourceManager.GetString("MultipageTiffUncompressed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoImageFiles() As String
            Get
                Return ResourceManager.GetString("NoImageFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoPDFToRelease() As String
            Get
                Return ResourceManager.GetString("NoPDFToRelease", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoPagesToRelease() As String
            Get
                Return ResourceManager.GetString("NoPagesToRelease", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoneImageType() As String
            Get
                Return ResourceManager.GetString("NoneImageType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OcrEnabled() As String
            Get
                Return ResourceManager.GetString("OcrEnabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OcrNotEnabled() As String
            Get
                Return ResourceManager.GetString("OcrNotEnabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OcrStorage() As String
            Get
                Return ResourceManager.GetString("OcrStorage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseWorkingRequired() As String
            Get
                Return ResourceManager.GetString("ReleaseWorkingRequired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SchemaStorage() As String
            Get
                Return ResourceManager.GetString("SchemaStorage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SourceHeadingText() As String
            Get
                Return ResourceManager.GetString("SourceHeadingText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TiffG4() As String
            Get
                Return ResourceManager.GetString("TiffG4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TiffJPEGCompression() As String
            Get
                Return ResourceManager.GetString("TiffJPEGCompression", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TiffUncompressed() As String
            Get
                Return ResourceManager.GetString("TiffUncompressed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TitleDelete() As String
            Get
                Return ResourceManager.GetString("TitleDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WantToCreateDirectory() As String
            Get
                Return ResourceManager.GetString("WantToCreateDirectory", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
