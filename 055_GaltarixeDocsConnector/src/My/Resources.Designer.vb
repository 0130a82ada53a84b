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
                    resourceMan = New Global.System.Resources.ResourceManager("Galtarix.eDocs.Connector.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property CANNOT_SET_PROPERTIES() As String
            Get
                Return ResourceManager.GetString("CANNOT_SET_PROPERTIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CannotAccessSystem() As String
            Get
                Return ResourceManager.GetString("CannotAccessSystem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CANNOTFINDTHELIBRARY() As String
            Get
                Return ResourceManager.GetString("CANNOTFINDTHELIBRARY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONNECTION_FAILED_RETRY() As String
            Get
                Return ResourceManager.GetString("CONNECTION_FAILED_RETRY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONNECTION_RETRY_FAILED() As String
            Get
                Return ResourceManager.GetString("CONNECTION_RETRY_FAILED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DOC_NOT_AVAILABLE_FOR_CREATE_ATTACH() As String
            Get
                Return ResourceManager.GetString("DOC_NOT_AVAILABLE_FOR_CREATE_ATTACH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DOCUMENT_LOCKED() As String
            Get
                Return ResourceManager.GetString("DOCUMENT_LOCKED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DOESNOTHAVEPERMISSIONTOCREATEFOLDER() As String
            Get
                Return ResourceManager.GetString("DOESNOTHAVEPERMISSIONTOCREATEFOLDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DUPEATTACHMENTLABELASSIGNMENT() As String
            Get
                Return ResourceManager.GetString("DUPEATTACHMENTLABELASSIGNMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_FailedToCreateDoc() As String
            Get
                Return ResourceManager.GetString("ERR_FailedToCreateDoc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INVALID_KEYWORD() As String
            Get
                Return ResourceManager.GetString("INVALID_KEYWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INVALID_PROPERTY() As String
            Get
                Return ResourceManager.GetString("INVALID_PROPERTY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INVALID_TRUSTEE_TYPE() As String
            Get
                Return ResourceManager.GetString("INVALID_TRUSTEE_TYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LIBRARIESNOTFOUND() As String
            Get
                Return ResourceManager.GetString("LIBRARIESNOTFOUND", resourceCulture)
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

        Friend ReadOnly Property NODEFINEDLOGINLIBRARIES() As String
            Get
                Return ResourceManager.GetString("NODEFINEDLOGINLIBRARIES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROFILEDATANOTFOUND() As String
            Get
                Return ResourceManager.GetString("PROFILEDATANOTFOUND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROFILENOTFOUND() As String
            Get
                Return ResourceManager.GetString("PROFILENOTFOUND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROFILESNOTFOUND() As String
            Get
                Return ResourceManager.GetString("PROFILESNOTFOUND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RELEASEATTACHMENTSFULL() As String
            Get
                Return ResourceManager.GetString("RELEASEATTACHMENTSFULL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RELEASECANNOTCREATEATTACHMENT() As String
            Get
                Return ResourceManager.GetString("RELEASECANNOTCREATEATTACHMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RELEASECANNOTCREATEEXCEPTIONDOC() As String
            Get
                Return ResourceManager.GetString("RELEASECANNOTCREATEEXCEPTIONDOC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RELEASECANNOTCREATEIMAGE() As String
            Get
                Return ResourceManager.GetString("RELEASECANNOTCREATEIMAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RELEASEDUPLICATEDOCUMENT() As String
            Get
                Return ResourceManager.GetString("RELEASEDUPLICATEDOCUMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReleaseNoPage() As String
            Get
                Return ResourceManager.GetString("ReleaseNoPage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RELEASEVERSIONFULL() As String
            Get
                Return ResourceManager.GetString("RELEASEVERSIONFULL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RELEASEVERSIONNOTSUPPORTED() As String
            Get
                Return ResourceManager.GetString("RELEASEVERSIONNOTSUPPORTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RES_ERR_DOCFAILEDCREATE() As String
            Get
                Return ResourceManager.GetString("RES_ERR_DOCFAILEDCREATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RES_ERR_KEYWORDTOOLONG() As String
            Get
                Return ResourceManager.GetString("RES_ERR_KEYWORDTOOLONG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RES_ERR_ReleaseInsufficientUserPerms() As String
            Get
                Return ResourceManager.GetString("RES_ERR_ReleaseInsufficientUserPerms", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SEL_LINKEDTOVERSION() As String
            Get
                Return ResourceManager.GetString("SEL_LINKEDTOVERSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SEL_ORIGINALFILENAME() As String
            Get
                Return ResourceManager.GetString("SEL_ORIGINALFILENAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServerDisconnected() As String
            Get
                Return ResourceManager.GetString("ServerDisconnected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNABLE_VERSION_LOCKED_DOCUMENT() As String
            Get
                Return ResourceManager.GetString("UNABLE_VERSION_LOCKED_DOCUMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNABLE_VERSION_LOCKED_DOCUMENT_NUMBER() As String
            Get
                Return ResourceManager.GetString("UNABLE_VERSION_LOCKED_DOCUMENT_NUMBER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNABLETOADDSUBFOLDER() As String
            Get
                Return ResourceManager.GetString("UNABLETOADDSUBFOLDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UPDATE_PCDDOCOBJECT_RETRY_FAILED() As String
            Get
                Return ResourceManager.GetString("UPDATE_PCDDOCOBJECT_RETRY_FAILED", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
