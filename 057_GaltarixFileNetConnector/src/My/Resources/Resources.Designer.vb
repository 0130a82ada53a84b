Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property CouldNotFindTheProperty() As String
            Get
                Return ResourceManager.GetString("CouldNotFindTheProperty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmptyPassword() As String
            Get
                Return ResourceManager.GetString("EmptyPassword", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionUnexpectedType() As String
            Get
                Return ResourceManager.GetString("ExceptionUnexpectedType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionAttemptToAccess() As String
            Get
                Return ResourceManager.GetString("ExceptionAttemptToAccess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionCouldNotFindObjectValue() As String
            Get
                Return ResourceManager.GetString("ExceptionCouldNotFindObjectValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionDocExistAndIsDuplicateAllowedIsFalse() As String
            Get
                Return ResourceManager.GetString("ExceptionDocExistAndIsDuplicateAllowedIsFalse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedSetObjectStore() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedSetObjectStore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToConnectBadPort() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToConnectBadPort", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToConvert() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToConvert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToCreateFolder() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToCreateFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToFindFolder() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToFindFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToFindWebService() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToFindWebService", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetDoc() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetDoc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetDoc2() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetDoc2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetFolder() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetFolder2() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetFolder2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetObjectClasses() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetObjectClasses", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetObjectClasses2() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetObjectClasses2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetProperties() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetProperties", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetProperties2() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetProperties2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetSubFolderName() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetSubFolderName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToGetSubFolderName2() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToGetSubFolderName2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToLoadObjectStoreCollection() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToLoadObjectStoreCollection", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToReleaseDoc() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToReleaseDoc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToResolveServerName() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToResolveServerName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToRetrieve() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToRetrieve", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToSearchUnfiledDoc() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToSearchUnfiledDoc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFailedToSetupWebService() As String
            Get
                Return ResourceManager.GetString("ExceptionFailedToSetupWebService", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionFolderNotFoundBackend() As String
            Get
                Return ResourceManager.GetString("ExceptionFolderNotFoundBackend", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionInvalidURI() As String
            Get
                Return ResourceManager.GetString("ExceptionInvalidURI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionObjectClassNotFoundBackend() As String
            Get
                Return ResourceManager.GetString("ExceptionObjectClassNotFoundBackend", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionObjectStoreNotFoundBackend() As String
            Get
                Return ResourceManager.GetString("ExceptionObjectStoreNotFoundBackend", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionPriorityMustBeGreater() As String
            Get
                Return ResourceManager.GetString("ExceptionPriorityMustBeGreater", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionPropertyNameMustNotBeEmpty() As String
            Get
                Return ResourceManager.GetString("ExceptionPropertyNameMustNotBeEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionSoapTypeMustBeDerived() As String
            Get
                Return ResourceManager.GetString("ExceptionSoapTypeMustBeDerived", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionTwoObjectValueWithClassID() As String
            Get
                Return ResourceManager.GetString("ExceptionTwoObjectValueWithClassID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionUnexpectedFailedToConnect() As String
            Get
                Return ResourceManager.GetString("ExceptionUnexpectedFailedToConnect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionUserDoesNotHaveAccessToObjectClass() As String
            Get
                Return ResourceManager.GetString("ExceptionUserDoesNotHaveAccessToObjectClass", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionUserDoesNotHaveAccessToObjectStore() As String
            Get
                Return ResourceManager.GetString("ExceptionUserDoesNotHaveAccessToObjectStore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionWSE30NotFound() As String
            Get
                Return ResourceManager.GetString("ExceptionWSE30NotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FailedToGetObjectClasses() As String
            Get
                Return ResourceManager.GetString("FailedToGetObjectClasses", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FolderPath() As String
            Get
                Return ResourceManager.GetString("FolderPath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ObjectID() As String
            Get
                Return ResourceManager.GetString("ObjectID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Path() As String
            Get
                Return ResourceManager.GetString("Path", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Priority() As String
            Get
                Return ResourceManager.GetString("Priority", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PropertyName() As String
            Get
                Return ResourceManager.GetString("PropertyName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnexpectedObjectClassType() As String
            Get
                Return ResourceManager.GetString("UnexpectedObjectClassType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property User() As String
            Get
                Return ResourceManager.GetString("User", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserName() As String
            Get
                Return ResourceManager.GetString("UserName", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
