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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DBUtil.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property AccessRightsError() As String
            Get
                Return ResourceManager.GetString("AccessRightsError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BadDriveError() As String
            Get
                Return ResourceManager.GetString("BadDriveError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BatchCatAlreadyExists() As String
            Get
                Return ResourceManager.GetString("BatchCatAlreadyExists", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BatchCatErr() As String
            Get
                Return ResourceManager.GetString("BatchCatErr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BatchInProgress() As String
            Get
                Return ResourceManager.GetString("BatchInProgress", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BIFBatchHasBeenDeleted() As String
            Get
                Return ResourceManager.GetString("BIFBatchHasBeenDeleted", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CancelChangesDlg() As String
            Get
                Return ResourceManager.GetString("CancelChangesDlg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CancelChangesPrompt() As String
            Get
                Return ResourceManager.GetString("CancelChangesPrompt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CannotEditBatch() As String
            Get
                Return ResourceManager.GetString("CannotEditBatch", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Compact() As String
            Get
                Return ResourceManager.GetString("Compact", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Completed() As String
            Get
                Return ResourceManager.GetString("Completed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateDirDlg() As String
            Get
                Return ResourceManager.GetString("CreateDirDlg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateDirPrompt() As String
            Get
                Return ResourceManager.GetString("CreateDirPrompt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DatabaseNotConfigured() As String
            Get
                Return ResourceManager.GetString("DatabaseNotConfigured", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DatabaseNotSupported() As String
            Get
                Return ResourceManager.GetString("DatabaseNotSupported", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbConfigBatchesInProgress() As String
            Get
                Return ResourceManager.GetString("DbConfigBatchesInProgress", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbConfigConfirm() As String
            Get
                Return ResourceManager.GetString("DbConfigConfirm", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbConfigDBHasMoved() As String
            Get
                Return ResourceManager.GetString("DbConfigDBHasMoved", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbConfigDBHasMovedNoDatabaseName() As String
            Get
                Return ResourceManager.GetString("DbConfigDBHasMovedNoDatabaseName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbConfigInvalidAuthentication() As String
            Get
                Return ResourceManager.GetString("DbConfigInvalidAuthentication", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbConfigInvalidSqlServerInstance() As String
            Get
                Return ResourceManager.GetString("DbConfigInvalidSqlServerInstance", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbConfigSuccess() As String
            Get
                Return ResourceManager.GetString("DbConfigSuccess", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbEnterDatabaseName() As String
            Get
                Return ResourceManager.GetString("DbEnterDatabaseName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbEnterDb2DatabaseName() As String
            Get
                Return ResourceManager.GetString("DbEnterDb2DatabaseName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbEnterLoginID() As String
            Get
                Return ResourceManager.GetString("DbEnterLoginID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbEnterServer() As String
            Get
                Return ResourceManager.GetString("DbEnterServer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbEnterServerName() As String
            Get
                Return ResourceManager.GetString("DbEnterServerName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbEnterServiceName() As String
            Get
                Return ResourceManager.GetString("DbEnterServiceName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbError() As String
            Get
                Return ResourceManager.GetString("DbError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbIsAlreadyPatched() As String
            Get
                Return ResourceManager.GetString("DbIsAlreadyPatched", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbIsAlreadyUnPatched() As String
            Get
                Return ResourceManager.GetString("DbIsAlreadyUnPatched", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DbVersionError() As String
            Get
                Return ResourceManager.GetString("DbVersionError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EnterpriseLicenseRequired() As String
            Get
                Return ResourceManager.GetString("EnterpriseLicenseRequired", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EnterValidValue() As String
            Get
                Return ResourceManager.GetString("EnterValidValue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrCantGetUsers() As String
            Get
                Return ResourceManager.GetString("ErrCantGetUsers", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorMessage() As String
            Get
                Return ResourceManager.GetString("ErrorMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ErrorOccurred() As String
            Get
                Return ResourceManager.GetString("ErrorOccurred", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FreshCaptureInstall() As String
            Get
                Return ResourceManager.GetString("FreshCaptureInstall", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FreshOracleInstall() As String
            Get
                Return ResourceManager.GetString("FreshOracleInstall", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property IbmDb2Move() As String
            Get
                Return ResourceManager.GetString("IbmDb2Move", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ImgDlg() As String
            Get
                Return ResourceManager.GetString("ImgDlg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InProgress() As String
            Get
                Return ResourceManager.GetString("InProgress", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InProgressBatchesInSql() As String
            Get
                Return ResourceManager.GetString("InProgressBatchesInSql", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidIDName() As String
            Get
                Return ResourceManager.GetString("InvalidIDName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidInteger() As String
            Get
                Return ResourceManager.GetString("InvalidInteger", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidPath() As String
            Get
                Return ResourceManager.GetString("InvalidPath", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidSiteID() As String
            Get
                Return ResourceManager.GetString("InvalidSiteID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InvalidStationID() As String
            Get
                Return ResourceManager.GetString("InvalidStationID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LocalServer() As String
            Get
                Return ResourceManager.GetString("LocalServer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LogError() As String
            Get
                Return ResourceManager.GetString("LogError", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NextExternalBatchIDChanged() As String
            Get
                Return ResourceManager.GetString("NextExternalBatchIDChanged", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NextSequenceNumberChanged() As String
            Get
                Return ResourceManager.GetString("NextSequenceNumberChanged", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NotInstalled() As String
            Get
                Return ResourceManager.GetString("NotInstalled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NotModified() As String
            Get
                Return ResourceManager.GetString("NotModified", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OCRDlg() As String
            Get
                Return ResourceManager.GetString("OCRDlg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OracleMove() As String
            Get
                Return ResourceManager.GetString("OracleMove", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Overflow() As String
            Get
                Return ResourceManager.GetString("Overflow", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PatchSuccessful() As String
            Get
                Return ResourceManager.GetString("PatchSuccessful", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PatchUnpatchInvalidDbVersion() As String
            Get
                Return ResourceManager.GetString("PatchUnpatchInvalidDbVersion", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PDFDlg() As String
            Get
                Return ResourceManager.GetString("PDFDlg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Processing() As String
            Get
                Return ResourceManager.GetString("Processing", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property [Ready]() As String
            Get
                Return ResourceManager.GetString("Ready", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Repair() As String
            Get
                Return ResourceManager.GetString("Repair", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Reserved() As String
            Get
                Return ResourceManager.GetString("Reserved", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SaveChangesDlg() As String
            Get
                Return ResourceManager.GetString("SaveChangesDlg", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SaveChangesPrompt() As String
            Get
                Return ResourceManager.GetString("SaveChangesPrompt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SBDisabled() As String
            Get
                Return ResourceManager.GetString("SBDisabled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SBEnabled() As String
            Get
                Return ResourceManager.GetString("SBEnabled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SBEnterDomain() As String
            Get
                Return ResourceManager.GetString("SBEnterDomain", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SBEnterUser() As String
            Get
                Return ResourceManager.GetString("SBEnterUser", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SBLowLevelErrPrefix() As String
            Get
                Return ResourceManager.GetString("SBLowLevelErrPrefix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SBMustHavePwd() As String
            Get
                Return ResourceManager.GetString("SBMustHavePwd", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SBNoEnterpriseLic() As String
            Get
                Return ResourceManager.GetString("SBNoEnterpriseLic", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectDatabase() As String
            Get
                Return ResourceManager.GetString("SelectDatabase", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectDB() As String
            Get
                Return ResourceManager.GetString("SelectDB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Shutdown() As String
            Get
                Return ResourceManager.GetString("Shutdown", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SiteIDChanged() As String
            Get
                Return ResourceManager.GetString("SiteIDChanged", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SqlServerMove() As String
            Get
                Return ResourceManager.GetString("SqlServerMove", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property StandardMove() As String
            Get
                Return ResourceManager.GetString("StandardMove", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property StationIdChanged() As String
            Get
                Return ResourceManager.GetString("StationIdChanged", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property StationIDInUse() As String
            Get
                Return ResourceManager.GetString("StationIDInUse", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SuccessUpdated() As String
            Get
                Return ResourceManager.GetString("SuccessUpdated", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Suspended() As String
            Get
                Return ResourceManager.GetString("Suspended", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UniqueDocIDChanged() As String
            Get
                Return ResourceManager.GetString("UniqueDocIDChanged", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnPatchSuccessful() As String
            Get
                Return ResourceManager.GetString("UnPatchSuccessful", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UnpatchUnknownSpNumber() As String
            Get
                Return ResourceManager.GetString("UnpatchUnknownSpNumber", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ValueOutOfRange() As String
            Get
                Return ResourceManager.GetString("ValueOutOfRange", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
