'------------------------------------------------------------------------------
' The strongly typed access to the project's strings and images (My/Resources.resx).
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.FileNet.Export.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property AndMore() As String
            Get
                Return ResourceManager.GetString("AndMore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ChangeDocClass() As String
            Get
                Return ResourceManager.GetString("ChangeDocClass", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ChangeSite() As String
            Get
                Return ResourceManager.GetString("ChangeSite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConfirmDelete() As String
            Get
                Return ResourceManager.GetString("ConfirmDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeletedLinkedAttribute() As String
            Get
                Return ResourceManager.GetString("DeletedLinkedAttribute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Destination() As String
            Get
                Return ResourceManager.GetString("Destination", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DestinationHeadingText() As String
            Get
                Return ResourceManager.GetString("DestinationHeadingText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocObjectClassNotFound() As String
            Get
                Return ResourceManager.GetString("DocObjectClassNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocPropDataTypeMismatch() As String
            Get
                Return ResourceManager.GetString("DocPropDataTypeMismatch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocPropMissing() As String
            Get
                Return ResourceManager.GetString("DocPropMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocTitleInvalidChars() As String
            Get
                Return ResourceManager.GetString("DocTitleInvalidChars", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocTitleTooLong() As String
            Get
                Return ResourceManager.GetString("DocTitleTooLong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocumentClassMissing() As String
            Get
                Return ResourceManager.GetString("DocumentClassMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionMustEqual() As String
            Get
                Return ResourceManager.GetString("ExceptionMustEqual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionMustMatch() As String
            Get
                Return ResourceManager.GetString("ExceptionMustMatch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionReleaseSetupDataActionEvent() As String
            Get
                Return ResourceManager.GetString("ExceptionReleaseSetupDataActionEvent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionRequiredAttributeNotSupplied() As String
            Get
                Return ResourceManager.GetString("ExceptionRequiredAttributeNotSupplied", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FieldTooLongCantFix() As String
            Get
                Return ResourceManager.GetString("FieldTooLongCantFix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FolderClassNotFoundRelease() As String
            Get
                Return ResourceManager.GetString("FolderClassNotFoundRelease", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FolderInsufficientUserPerms() As String
            Get
                Return ResourceManager.GetString("FolderInsufficientUserPerms", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FolderPropDataTypeMismatch() As String
            Get
                Return ResourceManager.GetString("FolderPropDataTypeMismatch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FolderPropertyMissing() As String
            Get
                Return ResourceManager.GetString("FolderPropertyMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GaltarixPDF() As String
            Get
                Return ResourceManager.GetString("GaltarixPDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GaltarixPdfFileNotExist() As String
            Get
                Return ResourceManager.GetString("GaltarixPdfFileNotExist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidFolderPath() As String
            Get
                Return ResourceManager.GetString("InvalidFolderPath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidType() As String
            Get
                Return ResourceManager.GetString("InvalidType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property JPGJPEGCompression() As String
            Get
                Return ResourceManager.GetString("JPGJPEGCompression", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LoginInvalidPort() As String
            Get
                Return ResourceManager.GetString("LoginInvalidPort", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LoginInvalidURLFormat() As String
            Get
                Return ResourceManager.GetString("LoginInvalidURLFormat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LoginInvalidUserPassword() As String
            Get
                Return ResourceManager.GetString("LoginInvalidUserPassword", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LoginServerNotFound() As String
            Get
                Return ResourceManager.GetString("LoginServerNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LoginWebserviceNotFound() As String
            Get
                Return ResourceManager.GetString("LoginWebserviceNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LoginWse203NotFound() As String
            Get
                Return ResourceManager.GetString("LoginWse203NotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MissingFolderName() As String
            Get
                Return ResourceManager.GetString("MissingFolderName", resourceCulture)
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

        Friend ReadOnly Property MultipageTiffG3() As String
            Get
                Return ResourceManager.GetString("MultipageTiffG3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MultipageTiffG32D() As String
            Get
                Return ResourceManager.GetString("MultipageTiffG32D", resourceCulture)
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

        Friend ReadOnly Property MultipageTiffUncompressed() As String
            Get
                Return ResourceManager.GetString("MultipageTiffUncompressed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoPagesToRelease() As String
            Get
                Return ResourceManager.GetString("NoPagesToRelease", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NotAbleToLogin() As String
            Get
                Return ResourceManager.GetString("NotAbleToLogin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ObjectClassNotFound() As String
            Get
                Return ResourceManager.GetString("ObjectClassNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ObjectStoreDefault() As String
            Get
                Return ResourceManager.GetString("ObjectStoreDefault", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ObjectStoreNotFound() As String
            Get
                Return ResourceManager.GetString("ObjectStoreNotFound", resourceCulture)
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

        Friend ReadOnly Property PCXPackBytes() As String
            Get
                Return ResourceManager.GetString("PCXPackBytes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PdfEnabled() As String
            Get
                Return ResourceManager.GetString("PdfEnabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PdfNotEnabled() As String
            Get
                Return ResourceManager.GetString("PdfNotEnabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseDupDocumentFail() As String
            Get
                Return ResourceManager.GetString("ReleaseDupDocumentFail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseInsufficientUserPerms() As String
            Get
                Return ResourceManager.GetString("ReleaseInsufficientUserPerms", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseInvalidFolderName() As String
            Get
                Return ResourceManager.GetString("ReleaseInvalidFolderName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseInvalidFolderPath() As String
            Get
                Return ResourceManager.GetString("ReleaseInvalidFolderPath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseReqDocPropNoValue() As String
            Get
                Return ResourceManager.GetString("ReleaseReqDocPropNoValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseReqFolderPropNoValue() As String
            Get
                Return ResourceManager.GetString("ReleaseReqFolderPropNoValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseScriptName() As String
            Get
                Return ResourceManager.GetString("ReleaseScriptName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseWorkingDirectoryCannotAccess() As String
            Get
                Return ResourceManager.GetString("ReleaseWorkingDirectoryCannotAccess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ResMsgAskSaveSetting() As String
            Get
                Return ResourceManager.GetString("ResMsgAskSaveSetting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ResMsgBatchFieldNotBeingUsed() As String
            Get
                Return ResourceManager.GetString("ResMsgBatchFieldNotBeingUsed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ResMsgIndexFieldNotBeingUsed() As String
            Get
                Return ResourceManager.GetString("ResMsgIndexFieldNotBeingUsed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RootFolder() As String
            Get
                Return ResourceManager.GetString("RootFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SourceHeadingText() As String
            Get
                Return ResourceManager.GetString("SourceHeadingText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TiffG3() As String
            Get
                Return ResourceManager.GetString("TiffG3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TiffG32D() As String
            Get
                Return ResourceManager.GetString("TiffG32D", resourceCulture)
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

        Friend ReadOnly Property UserNoPermissionObjStore() As String
            Get
                Return ResourceManager.GetString("UserNoPermissionObjStore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Value() As String
            Get
                Return ResourceManager.GetString("Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property folder() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property host() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("host", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
