Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Galtarix.Documentum.Export.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property Cabinet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cabinet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property CAP_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("CAP_DOCUMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CAP_FOLDER() As String
            Get
                Return ResourceManager.GetString("CAP_FOLDER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CAP_FORMAT_PDF_GALTARIX() As String
            Get
                Return ResourceManager.GetString("CAP_FORMAT_PDF_GALTARIX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONTEXT_MENU_BATCH_FIELDS() As String
            Get
                Return ResourceManager.GetString("CONTEXT_MENU_BATCH_FIELDS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONTEXT_MENU_CAPTURE_VALUES() As String
            Get
                Return ResourceManager.GetString("CONTEXT_MENU_CAPTURE_VALUES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONTEXT_MENU_CUSTOM_CONSTANTS() As String
            Get
                Return ResourceManager.GetString("CONTEXT_MENU_CUSTOM_CONSTANTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONTEXT_MENU_DOCUMENT_FIELDS() As String
            Get
                Return ResourceManager.GetString("CONTEXT_MENU_DOCUMENT_FIELDS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONTEXT_MENU_FOLDER_FIELDS() As String
            Get
                Return ResourceManager.GetString("CONTEXT_MENU_FOLDER_FIELDS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONTEXT_MENU_TEXT_CONSTANT() As String
            Get
                Return ResourceManager.GetString("CONTEXT_MENU_TEXT_CONSTANT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONTEXT_MENU_UNLINK_FIELDS() As String
            Get
                Return ResourceManager.GetString("CONTEXT_MENU_UNLINK_FIELDS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATE_FOLDER_EXCEPTION() As String
            Get
                Return ResourceManager.GetString("CREATE_FOLDER_EXCEPTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOCUMENT_ROUTED() As String
            Get
                Return ResourceManager.GetString("DOCUMENT_ROUTED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERR_INVALID_BOOLEAN() As String
            Get
                Return ResourceManager.GetString("ERR_INVALID_BOOLEAN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERR_INVALID_DATETIME() As String
            Get
                Return ResourceManager.GetString("ERR_INVALID_DATETIME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERR_INVALID_DOUBLE() As String
            Get
                Return ResourceManager.GetString("ERR_INVALID_DOUBLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERR_INVALID_INTEGER() As String
            Get
                Return ResourceManager.GetString("ERR_INVALID_INTEGER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ERR_INVALID_SINGLEDATETIME() As String
            Get
                Return ResourceManager.GetString("ERR_INVALID_SINGLEDATETIME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Home() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Home", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidSepatatorCharacter() As String
            Get
                Return ResourceManager.GetString("InvalidSepatatorCharacter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GALTARIX_PDF_NOT_SELECTED_DOCCLASS_ENABLED() As String
            Get
                Return ResourceManager.GetString("GALTARIX_PDF_NOT_SELECTED_DOCCLASS_ENABLED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GALTARIX_PDF_SELECTED_DOCCLASS_NOT_ENABLED() As String
            Get
                Return ResourceManager.GetString("GALTARIX_PDF_SELECTED_DOCCLASS_NOT_ENABLED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GaltarixPdfFileNotExist() As String
            Get
                Return ResourceManager.GetString("GaltarixPdfFileNotExist", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GaltarixPdfFileNotExist1() As String
            Get
                Return ResourceManager.GetString("GaltarixPdfFileNotExist1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LinksMenuArrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LinksMenuArrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MSG_DOCUMENT_ERROR() As String
            Get
                Return ResourceManager.GetString("MSG_DOCUMENT_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MultiValueSeparatorRequired() As String
            Get
                Return ResourceManager.GetString("MultiValueSeparatorRequired", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Release() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Release", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property RELEASE_SCRIPT_NAME() As String
            Get
                Return ResourceManager.GetString("RELEASE_SCRIPT_NAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_ALREADY_UPGRADED() As String
            Get
                Return ResourceManager.GetString("RES_ALREADY_UPGRADED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_CAP_DOCUMENT_DESTINATION() As String
            Get
                Return ResourceManager.GetString("RES_CAP_DOCUMENT_DESTINATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_CAP_OPTION_DESTINATION() As String
            Get
                Return ResourceManager.GetString("RES_CAP_OPTION_DESTINATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_CAP_SOURCE() As String
            Get
                Return ResourceManager.GetString("RES_CAP_SOURCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_CAP_STORAGE_DESTINATION() As String
            Get
                Return ResourceManager.GetString("RES_CAP_STORAGE_DESTINATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_DOCBASE_ID_INVALID() As String
            Get
                Return ResourceManager.GetString("RES_DOCBASE_ID_INVALID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_ERR_NO_PRIMARY_KFXPDF_FILE() As String
            Get
                Return ResourceManager.GetString("RES_ERR_NO_PRIMARY_KFXPDF_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_ERR_NO_SECONDARY_KFXPDF_FILE() As String
            Get
                Return ResourceManager.GetString("RES_ERR_NO_SECONDARY_KFXPDF_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_EXCEED_MAXIMUM_ERROR() As String
            Get
                Return ResourceManager.GetString("RES_EXCEED_MAXIMUM_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_FRA_DOC_UNABLE_VER() As String
            Get
                Return ResourceManager.GetString("RES_FRA_DOC_UNABLE_VER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_FRAME_DYNAMICALLYSELECTCAB() As String
            Get
                Return ResourceManager.GetString("RES_FRAME_DYNAMICALLYSELECTCAB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_FRAME_NEW_FOLDER_PROPERTIES() As String
            Get
                Return ResourceManager.GetString("RES_FRAME_NEW_FOLDER_PROPERTIES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_FRAME_STORAGE_PROPERTIES() As String
            Get
                Return ResourceManager.GetString("RES_FRAME_STORAGE_PROPERTIES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_CAP_UNAVAILABLE() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_CAP_UNAVAILABLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_JPGCOMP() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_JPGCOMP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_MPTIFF_32D() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_MPTIFF_32D", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_MPTIFF_G3() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_MPTIFF_G3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_MPTIFF_G4() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_MPTIFF_G4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_MPTIFF_JPG() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_MPTIFF_JPG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_MPTIFF_UC() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_MPTIFF_UC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_NONE() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_NONE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_PCXPACK() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_PCXPACK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_PDF() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_PDF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_PDF_JPEG() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_PDF_JPEG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_PDF_GALTARIX() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_PDF_GALTARIX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_PDF_MULTI() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_PDF_MULTI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_PDF_PCX() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_PDF_PCX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_PDF_PDF() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_PDF_PDF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_SPTIFF_32D() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_SPTIFF_32D", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_SPTIFF_G3() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_SPTIFF_G3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_SPTIFF_G4() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_SPTIFF_G4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_SPTIFF_JPG() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_SPTIFF_JPG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_IMAGE_SPTIFF_UC() As String
            Get
                Return ResourceManager.GetString("RES_IMAGE_SPTIFF_UC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_INVALIDPATH() As String
            Get
                Return ResourceManager.GetString("RES_INVALIDPATH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_DOMAIN() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_DOMAIN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_INSTRUCT() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_INSTRUCT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_KOFAXVALUES() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_KOFAXVALUES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_PASSWORD() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_PASSWORD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_PLEASE_WAIT() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_PLEASE_WAIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_STATUS_1() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_STATUS_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_STATUS_2() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_STATUS_2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_STATUS_3() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_STATUS_3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_TITLE() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_TITLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LABEL_USERNAME() As String
            Get
                Return ResourceManager.GetString("RES_LABEL_USERNAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LBL_FOLDER_OBJECT_TYPE() As String
            Get
                Return ResourceManager.GetString("RES_LBL_FOLDER_OBJECT_TYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LBL_ROUTE_HIGH() As String
            Get
                Return ResourceManager.GetString("RES_LBL_ROUTE_HIGH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LBL_ROUTE_LOW() As String
            Get
                Return ResourceManager.GetString("RES_LBL_ROUTE_LOW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LBL_ROUTE_MEDIUM() As String
            Get
                Return ResourceManager.GetString("RES_LBL_ROUTE_MEDIUM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LBL_ROUTE_PRIORITY() As String
            Get
                Return ResourceManager.GetString("RES_LBL_ROUTE_PRIORITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_LINK_DCTM_PROPERTIES() As String
            Get
                Return ResourceManager.GetString("RES_LINK_DCTM_PROPERTIES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_ACCESS_SITE_URL_ERROR() As String
            Get
                Return ResourceManager.GetString("RES_MSG_ACCESS_SITE_URL_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_ASK_SAVE_SETTING() As String
            Get
                Return ResourceManager.GetString("RES_MSG_ASK_SAVE_SETTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_ASKTOSELECTDOCBASE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_ASKTOSELECTDOCBASE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_ATTRIBUTE_NOT_FOUND() As String
            Get
                Return ResourceManager.GetString("RES_MSG_ATTRIBUTE_NOT_FOUND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_BATCH_FIELD() As String
            Get
                Return ResourceManager.GetString("RES_MSG_BATCH_FIELD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_BATCH_FIELD_NOT_BEING_USED() As String
            Get
                Return ResourceManager.GetString("RES_MSG_BATCH_FIELD_NOT_BEING_USED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_BF_INVALID() As String
            Get
                Return ResourceManager.GetString("RES_MSG_BF_INVALID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_BLANK_FOLDER() As String
            Get
                Return ResourceManager.GetString("RES_MSG_BLANK_FOLDER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_BLANK_VDOC() As String
            Get
                Return ResourceManager.GetString("RES_MSG_BLANK_VDOC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_BREAK_FOLDER_LINKS() As String
            Get
                Return ResourceManager.GetString("RES_MSG_BREAK_FOLDER_LINKS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_BREAK_LINKS() As String
            Get
                Return ResourceManager.GetString("RES_MSG_BREAK_LINKS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_CANNOT_FIND_WORKFLOW() As String
            Get
                Return ResourceManager.GetString("RES_MSG_CANNOT_FIND_WORKFLOW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_CANNOT_START_WORKFLOW() As String
            Get
                Return ResourceManager.GetString("RES_MSG_CANNOT_START_WORKFLOW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_CHM_REQUIRED() As String
            Get
                Return ResourceManager.GetString("RES_MSG_CHM_REQUIRED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_CLEAR_USERS() As String
            Get
                Return ResourceManager.GetString("RES_MSG_CLEAR_USERS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_DOCBASE_LIST_INVALID() As String
            Get
                Return ResourceManager.GetString("RES_MSG_DOCBASE_LIST_INVALID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_DOCBASE_REQUIRED() As String
            Get
                Return ResourceManager.GetString("RES_MSG_DOCBASE_REQUIRED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_EXCEPTION_LOC() As String
            Get
                Return ResourceManager.GetString("RES_MSG_EXCEPTION_LOC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_FIELDNOTFOUND() As String
            Get
                Return ResourceManager.GetString("RES_MSG_FIELDNOTFOUND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_FOLD_NAME_MISSING() As String
            Get
                Return ResourceManager.GetString("RES_MSG_FOLD_NAME_MISSING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_GETTING_DOCBASE_LIST() As String
            Get
                Return ResourceManager.GetString("RES_MSG_GETTING_DOCBASE_LIST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_HELP_INVALID() As String
            Get
                Return ResourceManager.GetString("RES_MSG_HELP_INVALID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_IDX_INVALID() As String
            Get
                Return ResourceManager.GetString("RES_MSG_IDX_INVALID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_INDEX_FIELD() As String
            Get
                Return ResourceManager.GetString("RES_MSG_INDEX_FIELD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_INDEX_FIELD_NOT_BEING_USED() As String
            Get
                Return ResourceManager.GetString("RES_MSG_INDEX_FIELD_NOT_BEING_USED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_INDEXNOTFOUND() As String
            Get
                Return ResourceManager.GetString("RES_MSG_INDEXNOTFOUND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_INVALID_HELP_FILE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_INVALID_HELP_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_INVALID_OBJECT_TYPE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_INVALID_OBJECT_TYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_INVALID_PATHDRIVE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_INVALID_PATHDRIVE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_INVALID_URL() As String
            Get
                Return ResourceManager.GetString("RES_MSG_INVALID_URL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_INVALIDDIR() As String
            Get
                Return ResourceManager.GetString("RES_MSG_INVALIDDIR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_IP_WARNING() As String
            Get
                Return ResourceManager.GetString("RES_MSG_IP_WARNING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_LOGIN_DIFFERENT_DOCBASE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_LOGIN_DIFFERENT_DOCBASE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_LOGIN_DIFFERENT_SITE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_LOGIN_DIFFERENT_SITE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_LOGIN_DIFFERENT_USER() As String
            Get
                Return ResourceManager.GetString("RES_MSG_LOGIN_DIFFERENT_USER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_LOGIN_FAILED() As String
            Get
                Return ResourceManager.GetString("RES_MSG_LOGIN_FAILED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_LOST_ATTRIBUTE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_LOST_ATTRIBUTE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_LOST_DOCTYPE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_LOST_DOCTYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_LOST_FOLDERTYPE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_LOST_FOLDERTYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_MISSING_TOPIC() As String
            Get
                Return ResourceManager.GetString("RES_MSG_MISSING_TOPIC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_MISSING_URL() As String
            Get
                Return ResourceManager.GetString("RES_MSG_MISSING_URL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_NO_DFC() As String
            Get
                Return ResourceManager.GetString("RES_MSG_NO_DFC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_NUMERIC_ERROR() As String
            Get
                Return ResourceManager.GetString("RES_MSG_NUMERIC_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_PATH_BADCHARS() As String
            Get
                Return ResourceManager.GetString("RES_MSG_PATH_BADCHARS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_PERMISSION_SET() As String
            Get
                Return ResourceManager.GetString("RES_MSG_PERMISSION_SET", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_PROVIDE_DYN_OBJECT_TYPE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_PROVIDE_DYN_OBJECT_TYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_PROVIDE_DYN_WORKFLOW() As String
            Get
                Return ResourceManager.GetString("RES_MSG_PROVIDE_DYN_WORKFLOW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_PROVIDE_DYN_WORKFLOW_AT_RELEASE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_PROVIDE_DYN_WORKFLOW_AT_RELEASE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_QUOTE_PERIOD() As String
            Get
                Return ResourceManager.GetString("RES_MSG_QUOTE_PERIOD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_REL_WORKDIR() As String
            Get
                Return ResourceManager.GetString("RES_MSG_REL_WORKDIR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_RELWORK_NOBLANK() As String
            Get
                Return ResourceManager.GetString("RES_MSG_RELWORK_NOBLANK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_RELWORK_NOEXIST() As String
            Get
                Return ResourceManager.GetString("RES_MSG_RELWORK_NOEXIST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_REMOVE_STORE_DEFINITIONS() As String
            Get
                Return ResourceManager.GetString("RES_MSG_REMOVE_STORE_DEFINITIONS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_REMOVE_SUBFOLDERS() As String
            Get
                Return ResourceManager.GetString("RES_MSG_REMOVE_SUBFOLDERS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_RESETADMIN() As String
            Get
                Return ResourceManager.GetString("RES_MSG_RESETADMIN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_SAME_IMAGE_1() As String
            Get
                Return ResourceManager.GetString("RES_MSG_SAME_IMAGE_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_SAME_IMAGE_2() As String
            Get
                Return ResourceManager.GetString("RES_MSG_SAME_IMAGE_2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_SEARCH_NO_ATTRIBS() As String
            Get
                Return ResourceManager.GetString("RES_MSG_SEARCH_NO_ATTRIBS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_SEL_ANOTHERVALUE() As String
            Get
                Return ResourceManager.GetString("RES_MSG_SEL_ANOTHERVALUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_SELECT_RELWORK() As String
            Get
                Return ResourceManager.GetString("RES_MSG_SELECT_RELWORK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_STATUS_CONNECTING() As String
            Get
                Return ResourceManager.GetString("RES_MSG_STATUS_CONNECTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_STORAGE_LOC() As String
            Get
                Return ResourceManager.GetString("RES_MSG_STORAGE_LOC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_SYMBOLIC_LABEL() As String
            Get
                Return ResourceManager.GetString("RES_MSG_SYMBOLIC_LABEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_TRUE_FALSE_1() As String
            Get
                Return ResourceManager.GetString("RES_MSG_TRUE_FALSE_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_TRUE_FALSE_2() As String
            Get
                Return ResourceManager.GetString("RES_MSG_TRUE_FALSE_2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_UNABLE_TO_CONNECT() As String
            Get
                Return ResourceManager.GetString("RES_MSG_UNABLE_TO_CONNECT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_UNLINK() As String
            Get
                Return ResourceManager.GetString("RES_MSG_UNLINK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_USER_ERROR() As String
            Get
                Return ResourceManager.GetString("RES_MSG_USER_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_USER_MISSING() As String
            Get
                Return ResourceManager.GetString("RES_MSG_USER_MISSING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_USER_QUERY_FAIL() As String
            Get
                Return ResourceManager.GetString("RES_MSG_USER_QUERY_FAIL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_USER_QUERY_STRING() As String
            Get
                Return ResourceManager.GetString("RES_MSG_USER_QUERY_STRING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_USER_REQUIRED() As String
            Get
                Return ResourceManager.GetString("RES_MSG_USER_REQUIRED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_VIRTUAL_DOC_LOC() As String
            Get
                Return ResourceManager.GetString("RES_MSG_VIRTUAL_DOC_LOC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_WORKFLOW() As String
            Get
                Return ResourceManager.GetString("RES_MSG_WORKFLOW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_WORKFLOW1() As String
            Get
                Return ResourceManager.GetString("RES_MSG_WORKFLOW1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_WORKING_FODER_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("RES_MSG_WORKING_FODER_NOT_EXIST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_MSG_ZERO_PAGE_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("RES_MSG_ZERO_PAGE_DOCUMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_NEW_FOLDER_NAME() As String
            Get
                Return ResourceManager.GetString("RES_NEW_FOLDER_NAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_NO_CONTENT_ERROR() As String
            Get
                Return ResourceManager.GetString("RES_NO_CONTENT_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_RELEASE_ATTRIBUTE_NOT_EXIST() As String
            Get
                Return ResourceManager.GetString("RES_RELEASE_ATTRIBUTE_NOT_EXIST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_RELEASE_SCRIPT_VERSION() As String
            Get
                Return ResourceManager.GetString("RES_RELEASE_SCRIPT_VERSION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SET_ROOT_FOLDER() As String
            Get
                Return ResourceManager.GetString("RES_SET_ROOT_FOLDER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_STORAGE_LINK_DCTM_PROPERTIES() As String
            Get
                Return ResourceManager.GetString("RES_STORAGE_LINK_DCTM_PROPERTIES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_ASK_SAVE_CURRENT_SETTING() As String
            Get
                Return ResourceManager.GetString("RES_SYS_ASK_SAVE_CURRENT_SETTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_DOCUMENT_OPTION() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_DOCUMENT_OPTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_DOCUMENT_SETTING() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_DOCUMENT_SETTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_GENERAL_SETTING() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_GENERAL_SETTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_IMAGE_SETTING() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_IMAGE_SETTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_OBJECT_BROWSER() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_OBJECT_BROWSER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_ROUTING() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_ROUTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_SEARCH_FIELD() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_SEARCH_FIELD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_SEND_TO_DISTRIBUTION_LIST() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_SEND_TO_DISTRIBUTION_LIST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_SKIP_FIRST_PAGE() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_SKIP_FIRST_PAGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_STORAGE_SETTING() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_STORAGE_SETTING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_USER_INTERFACE() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_USER_INTERFACE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_FILE_WELCOME() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_FILE_WELCOME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_LOCATION() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_LOCATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_SYS_HELP_LOCATION_STORAGE_PART() As String
            Get
                Return ResourceManager.GetString("RES_SYS_HELP_LOCATION_STORAGE_PART", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_UPGRADE_NOT_SUCCESSFUL() As String
            Get
                Return ResourceManager.GetString("RES_UPGRADE_NOT_SUCCESSFUL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_UPGRADE_NOT_SUPPORTED() As String
            Get
                Return ResourceManager.GetString("RES_UPGRADE_NOT_SUPPORTED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_UPGRADE_SUCCESS() As String
            Get
                Return ResourceManager.GetString("RES_UPGRADE_SUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RES_UTILS_VBRIGHT_ERROR() As String
            Get
                Return ResourceManager.GetString("RES_UTILS_VBRIGHT_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VDoc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VDoc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Workflow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Workflow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
