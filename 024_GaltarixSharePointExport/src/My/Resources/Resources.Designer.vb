Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Galtarix.SharePoint.Export.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _0RootSiteColor() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_0RootSiteColor", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _1RootSiteGray() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_1RootSiteGray", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _2SubSiteColor() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_2SubSiteColor", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _3SubSiteGray() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_3SubSiteGray", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _4LibraryColor() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_4LibraryColor", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _5LibraryGray() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_5LibraryGray", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _6FolderColor() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_6FolderColor", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _7FolderGray() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_7FolderGray", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _8DocSetColor() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_8DocSetColor", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property _9DocSetGray() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_9DocSetGray", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property AddButtonLabel() As String
            Get
                Return ResourceManager.GetString("AddButtonLabel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BatchFields() As String
            Get
                Return ResourceManager.GetString("BatchFields", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CancelSave() As String
            Get
                Return ResourceManager.GetString("CancelSave", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CannotCreateWorkingSubfolder() As String
            Get
                Return ResourceManager.GetString("CannotCreateWorkingSubfolder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CaptureValues() As String
            Get
                Return ResourceManager.GetString("CaptureValues", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ChangeContentType() As String
            Get
                Return ResourceManager.GetString("ChangeContentType", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ClearSettings() As String
            Get
                Return ResourceManager.GetString("ClearSettings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ConfirmDelete() As String
            Get
                Return ResourceManager.GetString("ConfirmDelete", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ConfirmDocumentSetContentTypeChange() As String
            Get
                Return ResourceManager.GetString("ConfirmDocumentSetContentTypeChange", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ConfirmFolderContentTypeChange() As String
            Get
                Return ResourceManager.GetString("ConfirmFolderContentTypeChange", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Connecting() As String
            Get
                Return ResourceManager.GetString("Connecting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteButtonLabel() As String
            Get
                Return ResourceManager.GetString("DeleteButtonLabel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeletedLinkedAttribute() As String
            Get
                Return ResourceManager.GetString("DeletedLinkedAttribute", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DocCheckinFailed() As String
            Get
                Return ResourceManager.GetString("DocCheckinFailed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DocumentBlocked() As String
            Get
                Return ResourceManager.GetString("DocumentBlocked", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DocumentContentTypeNotFound() As String
            Get
                Return ResourceManager.GetString("DocumentContentTypeNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DocumentIndexFields() As String
            Get
                Return ResourceManager.GetString("DocumentIndexFields", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DocumentNameNotFound() As String
            Get
                Return ResourceManager.GetString("DocumentNameNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DupDocumentCheckedOut() As String
            Get
                Return ResourceManager.GetString("DupDocumentCheckedOut", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FieldTooLong() As String
            Get
                Return ResourceManager.GetString("FieldTooLong", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FieldTooLongCantFix() As String
            Get
                Return ResourceManager.GetString("FieldTooLongCantFix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FilenameTooLong() As String
            Get
                Return ResourceManager.GetString("FilenameTooLong", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FolderContentTypeNotFound() As String
            Get
                Return ResourceManager.GetString("FolderContentTypeNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FolderIndexFields() As String
            Get
                Return ResourceManager.GetString("FolderIndexFields", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FolderName() As String
            Get
                Return ResourceManager.GetString("FolderName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FolderNameMissing() As String
            Get
                Return ResourceManager.GetString("FolderNameMissing", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FolderNameNotFound() As String
            Get
                Return ResourceManager.GetString("FolderNameNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FolderNameTooLong() As String
            Get
                Return ResourceManager.GetString("FolderNameTooLong", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidCharactersForDocName() As String
            Get
                Return ResourceManager.GetString("InvalidCharactersForDocName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidDataAttribute() As String
            Get
                Return ResourceManager.GetString("InvalidDataAttribute", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidFilename() As String
            Get
                Return ResourceManager.GetString("InvalidFilename", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidFolderName() As String
            Get
                Return ResourceManager.GetString("InvalidFolderName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidLocaleID() As String
            Get
                Return ResourceManager.GetString("InvalidLocaleID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidRootDestination() As String
            Get
                Return ResourceManager.GetString("InvalidRootDestination", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IpWarning() As String
            Get
                Return ResourceManager.GetString("IpWarning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Key2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Key2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property GaltarixPdf() As String
            Get
                Return ResourceManager.GetString("GaltarixPdf", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GaltarixPdfFileNotFound() As String
            Get
                Return ResourceManager.GetString("GaltarixPdfFileNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LibraryNameChanged() As String
            Get
                Return ResourceManager.GetString("LibraryNameChanged", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LibraryNotFound() As String
            Get
                Return ResourceManager.GetString("LibraryNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LinkedUnsupportedType() As String
            Get
                Return ResourceManager.GetString("LinkedUnsupportedType", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LinksMenuArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LinksMenuArrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property LoginDifferentSiteUrl() As String
            Get
                Return ResourceManager.GetString("LoginDifferentSiteUrl", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LoginDifferentUser() As String
            Get
                Return ResourceManager.GetString("LoginDifferentUser", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LostConnection() As String
            Get
                Return ResourceManager.GetString("LostConnection", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MissingImageType() As String
            Get
                Return ResourceManager.GetString("MissingImageType", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MissingLibraryPath() As String
            Get
                Return ResourceManager.GetString("MissingLibraryPath", resourceCulture)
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
        
        Friend ReadOnly Property MultipageTiffJpeg() As String
            Get
                Return ResourceManager.GetString("MultipageTiffJpeg", resourceCulture)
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
        
        Friend ReadOnly Property NoContentTypesToLoad() As String
            Get
                Return ResourceManager.GetString("NoContentTypesToLoad", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoCreateFoldersPermissions() As String
            Get
                Return ResourceManager.GetString("NoCreateFoldersPermissions", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoPagesToRelease() As String
            Get
                Return ResourceManager.GetString("NoPagesToRelease", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NoValidContentTypes() As String
            Get
                Return ResourceManager.GetString("NoValidContentTypes", resourceCulture)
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
        
        Friend ReadOnly Property PdfNotEnabled() As String
            Get
                Return ResourceManager.GetString("PdfNotEnabled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PermissionDenied() As String
            Get
                Return ResourceManager.GetString("PermissionDenied", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PreviousSavedRootInvalid() As String
            Get
                Return ResourceManager.GetString("PreviousSavedRootInvalid", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReleaseScriptName() As String
            Get
                Return ResourceManager.GetString("ReleaseScriptName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReleaseWorkingDirectoryNotFound() As String
            Get
                Return ResourceManager.GetString("ReleaseWorkingDirectoryNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReleaseWorkingDirectoryRequired() As String
            Get
                Return ResourceManager.GetString("ReleaseWorkingDirectoryRequired", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ReqAttrMissing() As String
            Get
                Return ResourceManager.GetString("ReqAttrMissing", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RequiredColumnMissing() As String
            Get
                Return ResourceManager.GetString("RequiredColumnMissing", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RequiredUnsupportedField() As String
            Get
                Return ResourceManager.GetString("RequiredUnsupportedField", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RootDestinationTitle() As String
            Get
                Return ResourceManager.GetString("RootDestinationTitle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RootDestNotFound() As String
            Get
                Return ResourceManager.GetString("RootDestNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RootDestNotSet() As String
            Get
                Return ResourceManager.GetString("RootDestNotSet", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectAnotherRootDestination() As String
            Get
                Return ResourceManager.GetString("SelectAnotherRootDestination", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectReleaseWorkingFolder() As String
            Get
                Return ResourceManager.GetString("SelectReleaseWorkingFolder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SubsiteNotFound() As String
            Get
                Return ResourceManager.GetString("SubsiteNotFound", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnableToConnect() As String
            Get
                Return ResourceManager.GetString("UnableToConnect", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnableToConnect2() As String
            Get
                Return ResourceManager.GetString("UnableToConnect2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Unauthorized() As String
            Get
                Return ResourceManager.GetString("Unauthorized", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnauthorizedUseDynamicDestination() As String
            Get
                Return ResourceManager.GetString("UnauthorizedUseDynamicDestination", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Unexpected() As String
            Get
                Return ResourceManager.GetString("Unexpected", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Unexpected2() As String
            Get
                Return ResourceManager.GetString("Unexpected2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnhandledExceptionWarning() As String
            Get
                Return ResourceManager.GetString("UnhandledExceptionWarning", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpgradeNotSupported() As String
            Get
                Return ResourceManager.GetString("UpgradeNotSupported", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UploadFailure() As String
            Get
                Return ResourceManager.GetString("UploadFailure", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
