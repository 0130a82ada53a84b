Option Strict On
Option Explicit On

Namespace My.Resources

    ' Strongly typed access to My/Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.eDocs.Export.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property BrowseToFolder() As String
            Get
                Return ResourceManager.GetString("BrowseToFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CancelSave() As String
            Get
                Return ResourceManager.GetString("CancelSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ChangeDMProfile() As String
            Get
                Return ResourceManager.GetString("ChangeDMProfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ChangeDocumentClass() As String
            Get
                Return ResourceManager.GetString("ChangeDocumentClass", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ChangeLibrary() As String
            Get
                Return ResourceManager.GetString("ChangeLibrary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPANY_NAME() As String
            Get
                Return ResourceManager.GetString("COMPANY_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConfirmDelete() As String
            Get
                Return ResourceManager.GetString("ConfirmDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROL_EXISTED() As String
            Get
                Return ResourceManager.GetString("CONTROL_EXISTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Custom_Constants() As String
            Get
                Return ResourceManager.GetString("Custom_Constants", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESTINATION() As String
            Get
                Return ResourceManager.GetString("DESTINATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESTINATION_HEADING_TEXT() As String
            Get
                Return ResourceManager.GetString("DESTINATION_HEADING_TEXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DestinationFolderRemoved() As String
            Get
                Return ResourceManager.GetString("DestinationFolderRemoved", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DOC_PROFILE_CANNOT_EMPTY() As String
            Get
                Return ResourceManager.GetString("DOC_PROFILE_CANNOT_EMPTY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DocPropMissing() As String
            Get
                Return ResourceManager.GetString("DocPropMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EMPTY_SVRSYSFORMAT() As String
            Get
                Return ResourceManager.GetString("EMPTY_SVRSYSFORMAT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FailedToCreateDocumentFullText() As String
            Get
                Return ResourceManager.GetString("FailedToCreateDocumentFullText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FIELDALLOWYORN() As String
            Get
                Return ResourceManager.GetString("FIELDALLOWYORN", resourceCulture)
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

        Friend ReadOnly Property FolderClose() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderClose", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderCloseNew() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderCloseNew", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderInsufficientUserPerms() As String
            Get
                Return ResourceManager.GetString("FolderInsufficientUserPerms", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDERNAMETOOLONG() As String
            Get
                Return ResourceManager.GetString("FOLDERNAMETOOLONG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDERNAMETOOSHORT() As String
            Get
                Return ResourceManager.GetString("FOLDERNAMETOOSHORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDERPATHNOTFOUND() As String
            Get
                Return ResourceManager.GetString("FOLDERPATHNOTFOUND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GaltarixPdf() As String
            Get
                Return ResourceManager.GetString("GaltarixPdf", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GaltarixPdfFileNotExist() As String
            Get
                Return ResourceManager.GetString("GaltarixPdfFileNotExist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INVALID_DATETIME_FORMAT() As String
            Get
                Return ResourceManager.GetString("INVALID_DATETIME_FORMAT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INVALID_TYPE() As String
            Get
                Return ResourceManager.GetString("INVALID_TYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidDateTimeValue() As String
            Get
                Return ResourceManager.GetString("InvalidDateTimeValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidDocNum() As String
            Get
                Return ResourceManager.GetString("InvalidDocNum", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidExportWorkingFolder() As String
            Get
                Return ResourceManager.GetString("InvalidExportWorkingFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INVALIDFORMAT() As String
            Get
                Return ResourceManager.GetString("INVALIDFORMAT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidInputValue() As String
            Get
                Return ResourceManager.GetString("InvalidInputValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidNumber() As String
            Get
                Return ResourceManager.GetString("InvalidNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidPath() As String
            Get
                Return ResourceManager.GetString("InvalidPath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidRetentionDay() As String
            Get
                Return ResourceManager.GetString("InvalidRetentionDay", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property InvalidVersionDocumentNumber() As String
            Get
                Return ResourceManager.GetString("InvalidVersionDocumentNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ITEM_NOTEXIST_IN_GROUP() As String
            Get
                Return ResourceManager.GetString("ITEM_NOTEXIST_IN_GROUP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Library() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Library", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LoggingDiffUser() As String
            Get
                Return ResourceManager.GetString("LoggingDiffUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LOGIN() As String
            Get
                Return ResourceManager.GetString("LOGIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MissingImageType() As String
            Get
                Return ResourceManager.GetString("MissingImageType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONTROL() As String
            Get
                Return ResourceManager.GetString("MSG_CONTROL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COPY() As String
            Get
                Return ResourceManager.GetString("MSG_COPY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DELETE() As String
            Get
                Return ResourceManager.GetString("MSG_DELETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_EDIT_CONTENT() As String
            Get
                Return ResourceManager.GetString("MSG_EDIT_CONTENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NO_ACCESS_RIGHTS() As String
            Get
                Return ResourceManager.GetString("MSG_NO_ACCESS_RIGHTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NO_USER_DEFINED_FOLDERS() As String
            Get
                Return ResourceManager.GetString("MSG_NO_USER_DEFINED_FOLDERS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_RETRIVE_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("MSG_RETRIVE_DOCUMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_VIEW_PROFILE_REQUIRED() As String
            Get
                Return ResourceManager.GetString("MSG_VIEW_PROFILE_REQUIRED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_VIEW_PUBLISH_ONLY() As String
            Get
                Return ResourceManager.GetString("MSG_VIEW_PUBLISH_ONLY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NO_APP_DATA_PATH() As String
            Get
                Return ResourceManager.GetString("NO_APP_DATA_PATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoAttachment() As String
            Get
                Return ResourceManager.GetString("NoAttachment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NODEFINEDLOGINLIBRARIES() As String
            Get
                Return ResourceManager.GetString("NODEFINEDLOGINLIBRARIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NotAbleToLogin() As String
            Get
                Return ResourceManager.GetString("NotAbleToLogin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NULL_RELEASE_SETUPDATA() As String
            Get
                Return ResourceManager.GetString("NULL_RELEASE_SETUPDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRIMARY_PROFILE_CHANGED() As String
            Get
                Return ResourceManager.GetString("PRIMARY_PROFILE_CHANGED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ProfileNotFound() As String
            Get
                Return ResourceManager.GetString("ProfileNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROPERTY_DOESNOT_EXIST() As String
            Get
                Return ResourceManager.GetString("PROPERTY_DOESNOT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PublicFolderInsufficientUserPerms() As String
            Get
                Return ResourceManager.GetString("PublicFolderInsufficientUserPerms", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseScriptName() As String
            Get
                Return ResourceManager.GetString("ReleaseScriptName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RELEASESTRINGTOOLONG() As String
            Get
                Return ResourceManager.GetString("RELEASESTRINGTOOLONG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseWorkingRequired() As String
            Get
                Return ResourceManager.GetString("ReleaseWorkingRequired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RequiredColumnMissing() As String
            Get
                Return ResourceManager.GetString("RequiredColumnMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property REQUIREDFIELDNOTLINKED() As String
            Get
                Return ResourceManager.GetString("REQUIREDFIELDNOTLINKED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RES_ERR_INVALIDUSERPASSWORD() As String
            Get
                Return ResourceManager.GetString("RES_ERR_INVALIDUSERPASSWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RootEmpty() As String
            Get
                Return ResourceManager.GetString("RootEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RsDocProfileMissing() As String
            Get
                Return ResourceManager.GetString("RsDocProfileMissing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SEC_ACC_CUSTOM() As String
            Get
                Return ResourceManager.GetString("SEC_ACC_CUSTOM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SEC_ACC_FULL_ACCESS() As String
            Get
                Return ResourceManager.GetString("SEC_ACC_FULL_ACCESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SEC_ACC_NORMAL_ACCESS() As String
            Get
                Return ResourceManager.GetString("SEC_ACC_NORMAL_ACCESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SEC_ACC_READ_ONLY() As String
            Get
                Return ResourceManager.GetString("SEC_ACC_READ_ONLY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SEC_ACC_VIEW_PROFILE() As String
            Get
                Return ResourceManager.GetString("SEC_ACC_VIEW_PROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SelectReleaseWorkingFolder() As String
            Get
                Return ResourceManager.GetString("SelectReleaseWorkingFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServerDisconnected() As String
            Get
                Return ResourceManager.GetString("ServerDisconnected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SHOULD_HAVE_SELECTED_NODE() As String
            Get
                Return ResourceManager.GetString("SHOULD_HAVE_SELECTED_NODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SOURCE_HEADING_TEXT() As String
            Get
                Return ResourceManager.GetString("SOURCE_HEADING_TEXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnableToAuthenticate() As String
            Get
                Return ResourceManager.GetString("UnableToAuthenticate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNEXPECTED_EVENT_TYPE() As String
            Get
                Return ResourceManager.GetString("UNEXPECTED_EVENT_TYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnhandledExceptionWarning() As String
            Get
                Return ResourceManager.GetString("UnhandledExceptionWarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ValueBoxTooLongCantFix() As String
            Get
                Return ResourceManager.GetString("ValueBoxTooLongCantFix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WantToCreateDirectory() As String
            Get
                Return ResourceManager.GetString("WantToCreateDirectory", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
