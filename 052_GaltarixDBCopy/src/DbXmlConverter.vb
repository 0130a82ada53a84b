' Copies database content, grouped under three table-map roots (setup, runtime and runtime
' documents), between KdoDatabase instances and XML files, and writes DTD, XML schema or HTML
' descriptions of those roots. Each public operation follows the same path: Setup builds the
' shared table map collection once, InitializeEngine reuses or creates the ImportExportEngine and
' builds fresh BatchRoutines from the option fields, the operation sets batch IDs on the engine
' and calls it, and Cleanup clears the call stack. Option properties are read only when
' InitializeEngine runs, so they must be set before an operation starts. Failures go to
' HandleError, which logs, releases the engine and routines, rolls back an open batch catalog
' transaction and re-raises with the call stack appended.
Option Compare Text

Imports Galtarix.IKdoLib

''' <summary>
''' Owns the call stack, the engine and the current routines object; Dispose releases all three, so
''' the instance should be disposed once no further operations are needed.
''' </summary>
Public Class DbXmlConverter
    Implements IDisposable

#Region " IDispose Code "

    ''' <summary>
    ''' Set by the first Dispose(True) or Dispose(False) call; later calls do nothing.
    ''' </summary>
    Private m_bDisposed As Boolean

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Call the overloaded dispose function
        ' with True so it cleans up managed and 
        ' unmanaged resources.
        Dispose(True)

        ' Cleanup has already run, so the runtime is told not to queue this object for
        ' finalization.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With disposing False nothing is released here, because the owned objects are managed and may
    ''' already have been collected; the flag is still set.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Only dispose it once
        If Not m_bDisposed Then

            ' Dispose of managed resources.
            If disposing Then
                DisposeManaged()
            End If

            ' Set a flag so we don't dispose things a second time
            m_bDisposed = True
        End If
    End Sub

    ''' <summary>
    ''' Each member is set to Nothing after disposal, so a repeated call, or a later HandleError
    ''' that tests these fields, skips them.
    ''' </summary>
    Private Sub DisposeManaged()
        If Not (m_oCallStack Is Nothing) Then
            m_oCallStack.Dispose()
            m_oCallStack = Nothing
        End If
        If Not (m_oImportExportEngine Is Nothing) Then
            m_oImportExportEngine.Dispose()
            m_oImportExportEngine = Nothing
        End If
        If Not (m_oRoutines Is Nothing) Then
            m_oRoutines.Dispose()
            m_oRoutines = Nothing
        End If
    End Sub

#End Region

#Region " Declarations "

    ''' <summary>
    ''' These three names are both the keys into m_oTableMapCollection and the root names handed to
    ''' the engine and the dump classes; Setup generates one map per name.
    ''' </summary>
    Private Const c_strSetup As String = "AscentCaptureSetup"
    Private Const c_strRuntime As String = "AscentCaptureRuntime"
    Private Const c_strRuntimeDocuments As String = "AscentCaptureRuntimeDocuments"

    ''' <summary>
    ''' Built once by Setup and shared with the engine, the dump classes and the copiers;
    ''' SetupTableMap swaps it only briefly for the rights methods.
    ''' </summary>
    Private m_oTableMapCollection As Galtarix.DBCopy.Schema.TableMapCollection
    ''' <summary>
    ''' Created with the instance; it collects trace entries during an operation, Cleanup clears it
    ''' after success, and HandleError appends its text to the re-raised error.
    ''' </summary>
    Private m_oCallStack As New CallStack
    Private m_bCopyPrimaryKeys As Boolean = False

    ''' <summary>
    ''' Defaults to DTD; SchemaGenerate switches it temporarily to the HTML type and restores it
    ''' afterwards.
    ''' </summary>
    Private m_eDataDefType As ImportExportEngine.DataDefType = ImportExportEngine.DataDefType.KfxAcXmlDtd
    Private m_strExportDataDefinitionFile As String = ""
    ''' <summary>
    ''' Used only by ExportRuntimeDocsToXml, where it replaces the general definition file on the
    ''' engine.
    ''' </summary>
    Private m_strExportDocDataDefinitionFile As String
    ''' <summary>
    ''' Declared WithEvents so the handlers at the end of the class can pass the engine's Status and
    ''' Warning events on.
    ''' </summary>
    Private WithEvents m_oImportExportEngine As ImportExportEngine
    ''' <summary>
    ''' Replaced by a new instance on every InitializeEngine; Setup creates one only if none exists
    ''' yet.
    ''' </summary>
    Private m_oRoutines As Galtarix.DBCopy.CustomRoutines.BatchRoutines
    ''' <summary>
    ''' Filled from a KfxAcTransferModes value by the TransferMode property, so the number is
    ''' carried over between the two enum types.
    ''' </summary>
    Private m_eTransferMode As ImportExportEngine.TransferModes = ImportExportEngine.TransferModes.RenameDuplicates
    Private m_strSrcFiles As String = ""
    Private m_strDestFiles As String = ""
    Private m_strSrcOcrPath As String = ""
    Private m_strDestOcrPath As String = ""
    Private m_bCopySblScripts As Boolean = True
    Private m_bCopySamples As Boolean = True
    Private m_bAllowReleaseScripts As Boolean = False
    Private m_bAllowCopyCustomModules As Boolean = False
    Private m_bIncrementCounters As Boolean = True
    Private m_bClearPubDate As Boolean = True
    Private m_oBatchCache As BatchStatCache
    ''' <summary>
    ''' A new empty dictionary is created on each InitializeEngine and given to the routines, so
    ''' BatchDefsModified reflects only the most recent operation.
    ''' </summary>
    Private m_oBatchDefsModified As Dictionary(Of Integer, BatchDefModifiedData)
    ''' <summary>
    ''' Created or emptied by the XML export methods; the routines and AddDocID share this same list
    ''' instance.
    ''' </summary>
    Private m_oDocIDs As List(Of Integer)
    ''' <summary>
    ''' Together with UseUniversalFormat and the setup root, KfxAcDbPublish here triggers the extra
    ''' AcisPT.dtd and .unv output.
    ''' </summary>
    Private m_eDbType As DbXmlConverter.KfxAcDatabaseType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin
    Private m_bCheckConsistency As Boolean = True

    Private m_bUseUniversalFormat As Boolean = False
    Private m_oOldNameMap As Dictionary(Of String, Integer)
    Private m_bSaveAcisIdMap As Boolean

    Private m_bRemoteSite As Boolean = False

    ''' <summary>
    ''' Filled by ImportMarkedSetupObjectsKdo only when the caller has assigned a list first.
    ''' </summary>
    Private m_oBatchClassNames As List(Of String)
    Private m_bIsConverting As Boolean = False

    ''' <summary>
    ''' Both events pass the text ByRef and the handlers forward that same variable, so a change a
    ''' listener makes reaches the engine's argument too.
    ''' </summary>
    Public Event Status(ByRef strMsg As String)
    Public Event Warning(ByRef strWarning As String)

#End Region

#Region " Public Interface "

    ' ********** Public Interface **********

    Public Enum KfxAcTransferModes
        SkipDuplicates
        RenameDuplicates
        UpdateDuplicates
        ''' <summary>
        ''' These aliases reuse existing values, so the enum holds only three distinct numbers: 0, 1
        ''' and 2.
        ''' </summary>
        kfxAcTransferModeLocalToLocal = RenameDuplicates
        kAcTransferAdvancedStats = UpdateDuplicates
    End Enum

    ''' <summary>
    ''' KfxAcDbAdmin is 0, KfxAcDbPublish 1 and KfxAcDbBatch 2; the two lower-case names are aliases
    ''' of 0 and 2.
    ''' </summary>
    Public Enum KfxAcDatabaseType
        KfxAcDbAdmin
        KfxAcDbPublish
        KfxAcDbBatch
        kfxAcDatabaseTypeAdmin = KfxAcDbAdmin
        kfxAcDbReceiving = KfxAcDbBatch
    End Enum

    Public Enum KfxAcXmlErr
        KfxAcXmlErrUserCancelled = 122
        KfxAcXmlErrUserCancelReceived = 123

        ''' <summary>
        ''' Each following member without a value is one higher, so KfxAcXmlErrVersion is 2001 and
        ''' KfxAcXmlErrMappingCrc is 2020.
        ''' </summary>
        KfxAcXmlErrParse = 2000
        KfxAcXmlErrVersion
        KfxAcXmlErrExportRoutine
        KfxAcXmlErrImportRoutine
        KfxAcXmlErrTransImportRoutine
        KfxAcXmlErrNoChange
        KfxAcXmlErrDupPrimary
        KfxAcXmlErrDupNatural
        KfxAcXmlErrConvertRoutine
        KfxAcXmlErrNotIdentifiable
        KfxAcXmlErrDupReadOnly
        KfxAcXmlErrNewSource
        KfxAcXmlErrNoNaturalKey
        KfxAcXmlErrFilterRoutine
        KfxAcXmlErrV2BatchClass
        KfxAcXmlErrProcessMissing
        KfxAcXmlErrReleaseScriptMissing
        KfxAcXmlErrNoNaturalPreserveKey
        KfxAcXmlErrNoNaturalOrParentKeys
        KfxAcXmlErrInternal
        KfxAcXmlErrMappingCrc

        ''' <summary>
        ''' The blank line does not restart the count: KfxAcXmlErrBadTranslation is 2021 and
        ''' eInvalidTable ends the block at 2034.
        ''' </summary>
        KfxAcXmlErrBadTranslation
        KfxAcXmlErrDocID
        KfxAcXmlErrTidInvalid
        KfxAcXmlErrDupDataFromSite
        KfxAcXMLErrAcisDataMissing
        KfxAcXmlErrNewRowRoutine
        KfxAcXmlErrDupModuleLaunchStatistic
        KfxAcXmlErrDupBatchStatistic
        KfxAcXMLWarningAcisDataMissing
        KfxAcXmlErrProcessWfMissing
        KfxAcXmlErrNotSupportedWithFolders
        KfxAcXmlErrCopyAutoColumn
        KfxAcXmlErrDiffSchemaVer
        eInvalidTable

        ''' <summary>
        ''' The status codes run from 3001 up to 3008 for KfxAcXmlStatusOverrideBatchClass.
        ''' </summary>
        KfxAcXmlStatusSkip = 3000 + 1
        KfxAcXmlStatusAdd
        KfxAcXmlStatusUpdate
        KfxAcXmlStatusAs
        KfxAcXmlStatusMark
        KfxAcXmlStatusNextExternalBatchID
        KfxAcXmlStatusAddedNRecords
        KfxAcXmlStatusOverrideBatchClass

        ''' <summary>
        ''' The warning codes run from 4001 up to 4011 for the last member of this block.
        ''' </summary>
        KfxAcXmlWarningSblCompileFailed = 4000 + 1
        KfxAcXmlWarningBadImageDir
        KfxAcXmlWarningMissingRecord
        KfxAcXmlWarningCustomModuleVersion
        KfxAcXmlPriorityOutOfRange
        KfxAcXmlWarning2xReleaseScript
        KfxAcXmlWarning2xReleaseSetup
        KfxAcXmlWarningBatchTIDMissing
        KfxAcXmlWarningBatchDefMissing
        KfxAcXmlWarningCaereZonalConverted
        KfxAcXmlWarningCaereFullTextConverted

        ' 3.0 SP1 names exported as strings to the XML file which 
        ' need to be translated to 3.0 SP3 (Beaver) names.
        KfxAcXmlString3xFPName = 5000 + 1
        ''' <summary>
        ''' Counting on from 5001, this is 5002 and the verify name below is 5003.
        ''' </summary>
        KfxAcXmlString3xIndexName
        KfxAcXmlString3xVerifyName

        ' 4.0 names exported as strings to the XML file which 
        ' need to be translated to 5.0 (Cheetah) names.
        KfxAcXmlString4FPName
        ''' <summary>
        ''' The 4.0 names continue the count at 5004 to 5006, and the two duplicate site errors
        ''' below become 5007 and 5008.
        ''' </summary>
        KfxAcXmlString4IndexName
        KfxAcXmlString4VerifyName

        ' The remote Site name is duplicated.
        KfxAcXmlErrDupRemoteSiteName
        ' The central Site name is duplicated.
        KfxAcXmlErrDupCentralSiteName
    End Enum

    ''' <summary>Batch class types (column BatchDef.Type).</summary>
    Public Enum KfxAcBatchType
        ''' <summary>
        ''' The only member; its number matches the stored Type value of a special batch class.
        ''' </summary>
        KfxAcBatchSpecial = 5
    End Enum

    ''' <summary>Script languages (column LanguageShort).</summary>
    Public Enum KfxAcLanguage
        KfxAcLanguageSBL = 1
        KfxAcLanguageVBSCr = 2
        KfxAcLanguageJScript = 3
    End Enum

    ''' <summary>
    ''' Only KfxAcXmlDtd and KfxAcXmlSchema pass the DataDefinitionType setter; the HTML value is
    ''' used internally by SchemaGenerate.
    ''' </summary>
    Public Enum KfxAcXmlDataDefType
        KfxAcXmlSchema = 1
        KfxAcXmlDtd = 0
        KfxAcHtmlDoc = 2
        KfxAcNone = 3
        kfxAcXmlDataDefTypeAcisServer = KfxAcXmlSchema
        ' The data definition a remote site sends with its tracking data: a DTD (AcTracking.dtd).
        comCentralSiteDataDef = KfxAcXmlDtd
    End Enum

    ' ********** Member Functions **********
    '
    '
    ' Initialize - This method should be called at the beginning of a session;
    '   for VB programs, this should be at Form_Load.
    '   For processes run from the CONV32 program, call Initialize from the
    '   ConvSession_Session_Init function (in DefaultConv.sbl, for example).

    Public Sub Initialize(ByVal oKdoDb As KdoDatabase)

        ' An error raised inside Setup is sent to HandleError, which re-raises it to the caller.
        On Error GoTo ErrorExit

        ' With no database no map is built here, so a later call must supply a schema before any
        ' map lookup.
        If Not oKdoDb Is Nothing Then
            Setup(oKdoDb.Schema)
        End If

        ' Clears any trace left by Setup so the next operation starts with an empty call stack.
        Cleanup()
        Exit Sub

ErrorExit:
        HandleError()

    End Sub

    ''' <summary>
    ''' Prepares the engine for one operation; callers set batch and publish IDs afterwards because
    ''' this method resets them to zero.
    ''' </summary>
    Private Sub InitializeEngine()

        Dim oImportExportEngine As ImportExportEngine

        ' An existing engine is reused across operations; it is Nothing only before the first call
        ' or after HandleError or a Dispose.
        If (m_oImportExportEngine Is Nothing) Then
            m_oImportExportEngine = New ImportExportEngine
        End If

        ' Every option is copied again on each call, so property changes made between operations
        ' reach the engine here.
        oImportExportEngine = m_oImportExportEngine
        oImportExportEngine.SaveAcisIdMap = SaveAcisIdMap
        oImportExportEngine.TableMapCollection = m_oTableMapCollection
        oImportExportEngine.CallStack = m_oCallStack
        oImportExportEngine.TransferMode = m_eTransferMode
        oImportExportEngine.DataDefinitionType = m_eDataDefType
        oImportExportEngine.ExportDataDefinitionFile = m_strExportDataDefinitionFile
        oImportExportEngine.CheckConsistency = m_bCheckConsistency
        oImportExportEngine.UseUniversalFormat = m_bUseUniversalFormat
        ' Resets the IDs left by a previous operation; the calling method writes the real values
        ' right after this method returns.
        oImportExportEngine.DestPubBatchDefID = 0
        oImportExportEngine.SrcPubBatchDefID = 0
        oImportExportEngine.SrcBatchID = 0
        oImportExportEngine.DestBatchID = 0
        oImportExportEngine.OldNameMap = m_oOldNameMap
        oImportExportEngine.IsConverting = m_bIsConverting
        oImportExportEngine.CopyPrimaryKeys = m_bCopyPrimaryKeys


        ' The previous routines are released and replaced, so no filter state such as FirstDoc or
        ' BatchCat carries into the next operation.
        If Not (m_oRoutines Is Nothing) Then m_oRoutines.Dispose()
        m_oRoutines = New Galtarix.DBCopy.CustomRoutines.BatchRoutines
        With m_oRoutines
            .Engine = m_oImportExportEngine
            .CopySblScripts = m_bCopySblScripts
            .CopySamples = m_bCopySamples
            .AllowReleaseScripts = m_bAllowReleaseScripts
            .AllowCopyCustomModules = m_bAllowCopyCustomModules
            .RemoteSite = m_bRemoteSite
            .IncrementCounters = m_bIncrementCounters
            .ClearPubDate = m_bClearPubDate

            .SourceExternalFilesPath = m_strSrcFiles
            .DestExternalFilesPath = m_strDestFiles
            .SourceOcrDictionaryPath = m_strSrcOcrPath
            .DestOcrDictionaryPath = m_strDestOcrPath
            .BatchCache = m_oBatchCache
            ' A fresh dictionary per call; the old one stays with any caller that read
            ' BatchDefsModified earlier.
            m_oBatchDefsModified = New Dictionary(Of Integer, BatchDefModifiedData)
            .BatchDefsModified = m_oBatchDefsModified
            ' Passes the same list object, so IDs added later through AddDocID are seen by the
            ' routines; it may still be Nothing for imports.
            .DocIDs = m_oDocIDs
            .DatabaseType = m_eDbType
        End With

        ' The engine and routines now refer to each other, which is why HandleError and Dispose
        ' release both.
        m_oImportExportEngine.CustomRoutines = m_oRoutines
    End Sub

    Public Property RemoteSite() As Boolean
        Get
            Return m_bRemoteSite
        End Get
        Set(ByVal Value As Boolean)
            m_bRemoteSite = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns an empty string and the setter stores nothing.
    ''' </summary>
    Public Property MappingFile() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Writes straight to the call stack, so it applies to the current and all later operations.
    ''' </summary>
    Public WriteOnly Property LogFile() As String
        Set(ByVal strValue As String)
            m_oCallStack.File = strValue
        End Set
    End Property

    ''' <summary>
    ''' Reaches only the engine that exists at the moment of the call; with no engine the value is
    ''' discarded.
    ''' </summary>
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal bValue As Boolean)
            If Not m_oImportExportEngine Is Nothing Then
                m_oImportExportEngine.Cancel = bValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read by InitializeEngine and by the rights methods when they configure their own engine.
    ''' </summary>
    Public WriteOnly Property TransferMode() As KfxAcTransferModes
        Set(ByVal eValue As KfxAcTransferModes)
            m_eTransferMode = eValue
        End Set
    End Property

    ''' <summary>
    ''' Like the other option properties, the value is copied into the routines only when
    ''' InitializeEngine runs, so it must be set before the operation.
    ''' </summary>
    Public Property CopySblScripts() As Boolean
        Get
            Return m_bCopySblScripts
        End Get
        Set(ByVal value As Boolean)
            m_bCopySblScripts = value
        End Set
    End Property

    Public Property CopySamples() As Boolean
        Get
            Return m_bCopySamples
        End Get
        Set(ByVal value As Boolean)
            m_bCopySamples = value
        End Set
    End Property

    Public Property AllowReleaseScripts() As Boolean
        Get
            Return m_bAllowReleaseScripts
        End Get
        Set(ByVal value As Boolean)
            m_bAllowReleaseScripts = value
        End Set
    End Property

    Public Property AllowCopyCustomModules() As Boolean
        Get
            Return m_bAllowCopyCustomModules
        End Get
        Set(ByVal value As Boolean)
            m_bAllowCopyCustomModules = value
        End Set
    End Property

    Public Property IncrementCounters() As Boolean
        Get
            Return m_bIncrementCounters
        End Get
        Set(ByVal value As Boolean)
            m_bIncrementCounters = value
        End Set
    End Property

    Public Property ClearPubDate() As Boolean
        Get
            Return m_bClearPubDate
        End Get
        Set(ByVal value As Boolean)
            m_bClearPubDate = value
        End Set
    End Property

    Public WriteOnly Property SourceExternalFilesPath() As String
        Set(ByVal Value As String)
            m_strSrcFiles = Value
        End Set
    End Property

    Public WriteOnly Property DestExternalFilesPath() As String
        Set(ByVal Value As String)
            m_strDestFiles = Value
        End Set
    End Property

    Public WriteOnly Property SourceOcrDictionaryPath() As String
        Set(ByVal Value As String)
            m_strSrcOcrPath = Value
        End Set
    End Property

    Public WriteOnly Property DestOcrDictionaryPath() As String
        Set(ByVal Value As String)
            m_strDestOcrPath = Value
        End Set
    End Property

    ''' <summary>
    ''' The same cache object is handed to the routines; this class never creates or clears it.
    ''' </summary>
    Public Property BatchCache() As BatchStatCache
        Get
            Return m_oBatchCache
        End Get
        Set(ByVal Value As BatchStatCache)
            m_oBatchCache = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until the first InitializeEngine; after that it holds the dictionary filled by the
    ''' most recent operation.
    ''' </summary>
    Public ReadOnly Property BatchDefsModified() As Dictionary(Of Integer, BatchDefModifiedData)
        Get
            Return m_oBatchDefsModified
        End Get
    End Property

    Public WriteOnly Property CheckConsistency() As Boolean
        Set(ByVal Value As Boolean)
            m_bCheckConsistency = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing until an XML export first creates the list.
    ''' </summary>
    Public ReadOnly Property DocIDs() As List(Of Integer)
        Get
            Return m_oDocIDs
        End Get
    End Property

    Public WriteOnly Property DatabaseType() As KfxAcDatabaseType
        Set(ByVal eValue As KfxAcDatabaseType)
            m_eDbType = eValue
        End Set
    End Property

    ''' <summary>
    ''' The empty Case branches accept DTD and schema; any other value raises VB error 380, "Invalid
    ''' property value", and the stored type stays unchanged.
    ''' </summary>
    Public WriteOnly Property DataDefinitionType() As KfxAcXmlDataDefType
        Set(ByVal eValue As KfxAcXmlDataDefType)
            Select Case eValue
                Case KfxAcXmlDataDefType.KfxAcXmlDtd
                Case KfxAcXmlDataDefType.KfxAcXmlSchema
                Case Else
                    Err.Raise(380)
            End Select
            ' Stored under the engine's own enum type, so the number is carried over as it is.
            m_eDataDefType = eValue
        End Set
    End Property

    Public WriteOnly Property ExportDataDefinitionFile() As String
        Set(ByVal Value As String)
            m_strExportDataDefinitionFile = Value
        End Set
    End Property

    Public WriteOnly Property ExportDocDataDefinitionFile() As String
        Set(ByVal Value As String)
            m_strExportDocDataDefinitionFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Checked by ExportDataDefinition and ExportToXml together with the setup root and a publish
    ''' database type.
    ''' </summary>
    Public Property UseUniversalFormat() As Boolean
        Get
            Return m_bUseUniversalFormat
        End Get
        Set(ByVal value As Boolean)
            m_bUseUniversalFormat = value
        End Set
    End Property

    Public Property OldNameMap() As Dictionary(Of String, Integer)
        Get
            Return m_oOldNameMap
        End Get
        Set(ByVal Value As Dictionary(Of String, Integer))
            m_oOldNameMap = Value
        End Set
    End Property

    Public Property SaveAcisIdMap() As Boolean
        Get
            Return m_bSaveAcisIdMap
        End Get
        Set(ByVal value As Boolean)
            m_bSaveAcisIdMap = value
        End Set
    End Property

    ''' <summary>
    ''' The caller owns the list; ImportMarkedSetupObjectsKdo empties and refills it only when it is
    ''' not Nothing.
    ''' </summary>
    Public Property BatchClassNames() As List(Of String)
        Get
            Return m_oBatchClassNames
        End Get
        Set(ByVal Value As List(Of String))
            m_oBatchClassNames = Value
        End Set
    End Property

    Public Property IsConverting() As Boolean
        Get
            Return m_bIsConverting
        End Get
        Set(ByVal value As Boolean)
            m_bIsConverting = value
        End Set
    End Property

    ''' <summary>
    ''' ExportDataDefinition handles and re-raises its own errors, so on failure Cleanup is skipped
    ''' and the call stack keeps the trace.
    ''' </summary>
    Public Sub ExportSetupDataDefinition( _
            ByVal oKdoDb As IKdoDatabase, _
            ByVal strDefFile As String)

        ' With a Nothing database no map is built here, so one must already exist from an earlier
        ' call.
        ExportDataDefinition(oKdoDb, strDefFile, c_strSetup)
        Cleanup()

    End Sub

    Public Sub ExportRuntimeDataDefinition( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strDefFile As String)

        ExportDataDefinition(oKdoDb, strDefFile, c_strRuntime)
        Cleanup()

    End Sub

    Public Sub ExportRuntimeDocDataDefinition( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strDefFile As String)

        ExportDataDefinition(oKdoDb, strDefFile, c_strRuntimeDocuments)
        Cleanup()

    End Sub

    Public Sub ExportSetupToXml( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByVal lPubBatchDefID As Integer, ByVal lBatchID As Integer)

        ' The IDs select what the engine exports from the source database.
        ExportToXml(oKdoDb, strXmlFile, c_strSetup, lPubBatchDefID, lBatchID)
        Cleanup()

    End Sub

    Public Sub ExportRuntimeToXml( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByVal lPubBatchDefID As Integer, ByVal lBatchID As Integer)

        ExportToXml(oKdoDb, strXmlFile, c_strRuntime, lPubBatchDefID, lBatchID)
        Cleanup()

    End Sub

    ''' <summary>
    ''' Exports only the batch level of the runtime root: the document range 0 to -1 is given to the
    ''' routines, and unlike ExportToXml the DocIDs list is not reset. The ByRef IDs come back
    ''' unchanged.
    ''' </summary>
    Public Sub ExportRuntimeBatchOnlyToXml( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByRef lPubBatchDefID As Integer, ByRef lBatchID As Integer)

        On Error GoTo ErrorExit
        Setup(oKdoDb.Schema)

        InitializeEngine()
        m_oImportExportEngine.DestPubBatchDefID = lPubBatchDefID
        m_oImportExportEngine.SrcPubBatchDefID = lPubBatchDefID
        m_oImportExportEngine.DestBatchID = lBatchID
        m_oImportExportEngine.SrcBatchID = lBatchID

        ' Same range that ImportRuntimeBatchOnlyFromXml produces through ImportFromXml.
        m_oRoutines.FirstDoc = 0
        m_oRoutines.LastDoc = -1
        m_oImportExportEngine.ExportToXml(oKdoDb, strXmlFile, c_strRuntime)
        Cleanup()

        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    Public Sub ExportRuntimeDocsToXml( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByRef lPubBatchDefID As Integer, _
            ByRef lBatchID As Integer, _
            Optional ByVal lFirstDoc As Integer = -1, _
                Optional ByVal lLastDoc As Integer = -1)

        On Error GoTo ErrorExit
        Setup(oKdoDb.Schema)

        ' A new list is made only once; later calls empty it so IDs from a previous export are not
        ' kept.
        If m_oDocIDs Is Nothing Then
            m_oDocIDs = New List(Of Integer)
        Else
            m_oDocIDs.Clear()
        End If
        InitializeEngine()
        m_oImportExportEngine.DestPubBatchDefID = lPubBatchDefID
        m_oImportExportEngine.SrcPubBatchDefID = lPubBatchDefID
        m_oImportExportEngine.DestBatchID = lBatchID
        m_oImportExportEngine.SrcBatchID = lBatchID
        ' Overrides the general definition file copied by InitializeEngine with the document-level
        ' one.
        m_oImportExportEngine.ExportDataDefinitionFile = m_strExportDocDataDefinitionFile

        m_oRoutines.FirstDoc = lFirstDoc
        ' A first document with no last document selects just that one: (5, -1) gives 5 to 5, (2,
        ' 7) gives 2 to 7 and (-1, -1) passes -1 to -1.
        If (lFirstDoc > 0 And lLastDoc = -1) Then
            m_oRoutines.LastDoc = lFirstDoc
        Else
            m_oRoutines.LastDoc = lLastDoc
        End If

        ' No Cleanup follows on success, so the call stack keeps this operation's trace until the
        ' next operation clears it.
        m_oImportExportEngine.ExportToXml(oKdoDb, strXmlFile, c_strRuntimeDocuments)
        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    Public Sub ImportSetupFromXml( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByRef lPubBatchDefID As Integer)

        ' Setup content has no batch, so the batch ID is fixed at 0.
        ImportFromXml(oKdoDb, strXmlFile, c_strSetup, lPubBatchDefID, 0)
        Cleanup()

    End Sub

    Public Sub ImportRuntimeFromXml( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByRef lPubBatchDefID As Integer, _
            ByRef lBatchID As Integer)

        ImportFromXml(oKdoDb, strXmlFile, c_strRuntime, lPubBatchDefID, lBatchID)
        Cleanup()

    End Sub

    ''' <summary>
    ''' Copies setup rows from one database into another and returns the resulting publish batch ID
    ''' through lPubBatchDefID.
    ''' </summary>
    Public Sub ImportSetupFromDb( _
            ByVal dbSrc As KdoDatabase, _
            ByVal dbDest As KdoDatabase, _
            ByRef lPubBatchDefID As Integer)

        On Error GoTo ErrorExit
        Dim lCounter As Integer

        Setup(dbDest.Schema)
        InitializeEngine()

        Dim sDb As String
        sDb = dbDest.Name()
        ' The destination becomes the batch catalog only when modUtilites.IsAccessDB reports it is
        ' not an Access file; HandleError then uses it to roll back.
        If Not modUtilites.IsAccessDB(sDb) Then
            m_oRoutines.BatchCat = dbDest
        End If

        ' With IncrementCounters the engine receives 0 as its counter; otherwise it receives the
        ' caller's ID, so with IncrementCounters off and an ID of 12 both arguments start as 12.
        If (m_bIncrementCounters) Then
            lCounter = 0
        Else
            lCounter = lPubBatchDefID
        End If
        m_oImportExportEngine.ImportFromDb(dbSrc, dbDest, c_strSetup, lPubBatchDefID, lCounter)
        ' Whatever the counter holds after the engine call is what the caller gets back.
        lPubBatchDefID = lCounter
        Cleanup()

        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    ''' <summary>
    ''' Runtime copy where the batch keeps the same ID in both databases; only the publish batch
    ''' class IDs may differ.
    ''' </summary>
    Public Sub ImportRuntimeFromDb2( _
            ByVal dbSrc As KdoDatabase, _
            ByVal dbDest As KdoDatabase, _
            ByVal lSrcPubBatchDefID As Integer, _
            ByVal lDestPubBatchDefID As Integer, _
            ByVal lBatchID As Integer)

        On Error GoTo ErrorExit

        Setup(dbDest.Schema)
        InitializeEngine()

        m_oImportExportEngine.SrcBatchID = lBatchID
        m_oImportExportEngine.DestBatchID = lBatchID
        m_oImportExportEngine.ImportFromDb(dbSrc, dbDest, c_strRuntime, lSrcPubBatchDefID, lDestPubBatchDefID)
        Cleanup()

        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    ''' <summary>
    ''' Same as ImportRuntimeFromDb2 but the batch ID may differ between the source and the
    ''' destination.
    ''' </summary>
    Public Sub ImportRuntimeFromDb3( _
            ByVal dbSrc As KdoDatabase, _
            ByVal dbDest As KdoDatabase, _
            ByVal lSrcPubBatchDefID As Integer, _
            ByVal lDestPubBatchDefID As Integer, _
            ByVal lSrcBatchID As Integer, _
            ByVal lDestBatchID As Integer)

        On Error GoTo ErrorExit

        Setup(dbDest.Schema)
        InitializeEngine()

        m_oImportExportEngine.SrcBatchID = lSrcBatchID
        m_oImportExportEngine.DestBatchID = lDestBatchID
        m_oImportExportEngine.ImportFromDb(dbSrc, dbDest, c_strRuntime, lSrcPubBatchDefID, lDestPubBatchDefID)
        Cleanup()

        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    Public Sub ImportRuntimeDocsFromXml(ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByRef lPubBatchDefID As Integer, _
            ByRef lBatchID As Integer, _
            Optional ByVal lFirstDoc As Integer = -1, _
            Optional ByVal lLastDoc As Integer = -1)
        ' The range is resolved in ImportFromXml; with the defaults both ends stay -1.
        ImportFromXml(oKdoDb, strXmlFile, c_strRuntimeDocuments, lPubBatchDefID, lBatchID, lFirstDoc, lLastDoc)
        Cleanup()

    End Sub

    Public Sub ImportRuntimeBatchOnlyFromXml( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByRef lPubBatchDefID As Integer, _
            ByRef lBatchID As Integer)

        ' Passing 0 as the first document makes ImportFromXml set the range 0 to -1, the same
        ' range the batch-only export uses.
        Dim lDocID As Integer
        lDocID = 0

        ImportFromXml(oKdoDb, strXmlFile, c_strRuntime, lPubBatchDefID, _
          lBatchID, lDocID)
        Cleanup()

    End Sub

    Public Sub MarkXmlSetupObject( _
            ByVal strXmlFile As String, _
            ByVal strTable As String, ByVal strName As String)

        ' Called before On Error, so a failure here reaches the caller directly without
        ' HandleError; with no schema it builds maps only if none exist.
        Setup()

        On Error GoTo ErrorExit
        InitializeEngine()

        ' Works on the XML file alone; no database is involved.
        m_oImportExportEngine.MarkXmlObject(strXmlFile, c_strSetup, strTable, strName)
        Cleanup()

        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    Public Sub MarkMdbSetupObject( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strTable As String, ByVal strName As String)

        On Error GoTo ErrorExit
        Setup(oKdoDb.Schema)
        InitializeEngine()

        m_oImportExportEngine.MarkMdbObject(oKdoDb, c_strSetup, strTable, strName)
        Cleanup()

        Exit Sub
ErrorExit:
        HandleError()
    End Sub

    Public Sub ImportMarkedSetupObjects(ByVal oKdoDb As KdoDatabase)
        ' Plain forwarder kept alongside the Kdo-named method.
        ImportMarkedSetupObjectsKdo(oKdoDb)
    End Sub

    Public Sub ImportMarkedSetupObjectsKdo(ByVal oKdoDb As KdoDatabase)
        On Error GoTo ErrorExit

        Setup(oKdoDb.Schema)
        InitializeEngine()

        ' Always assigned here, so an open transaction on this database is rolled back by
        ' HandleError if the import fails.
        m_oRoutines.BatchCat = oKdoDb
        m_oImportExportEngine.ImportMarkedObjects(oKdoDb, c_strSetup)

        ' Load BatchClassNames to use later on in acdtutil.vbs - to create new File Locations
        If Not m_oBatchClassNames Is Nothing Then
            m_oBatchClassNames.Clear()
            Dim oBatchDef As BatchDefModifiedData
            ' BatchDefsModified was filled by the routines during the import; each non-empty name
            ' is copied, in the dictionary's enumeration order.
            For Each oBatchDef In m_oBatchDefsModified.Values
                If Not String.IsNullOrEmpty(oBatchDef.Name) Then
                    m_oBatchClassNames.Add(oBatchDef.Name)
                End If
            Next

        End If
        Cleanup()
        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    Public Sub ExportMarkedSetupObjects(ByVal strXmlFile As String)

        Setup()

        ' The numeric labels on the next three lines do not change the flow; any failure still
        ' goes to ErrorExit.
        On Error GoTo ErrorExit
10:     InitializeEngine()
20:     m_oImportExportEngine.ExportMarkedObjects(strXmlFile, c_strSetup)
30:     Cleanup()

        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    ''' <summary>
    ''' Runs outside the normal pipeline: it uses its own rights routines and a map built only from
    ''' their MapRoots, has no error handler, and does not clear the call stack.
    ''' </summary>
    Public Sub ExportBatchDefRights(ByVal db As KdoDatabase, _
            ByVal oCollBatchDefNames As List(Of String), _
            ByVal strXmlFile As String)

        Dim oRoutines As New Galtarix.DBCopy.CustomRoutines.BatchDefRightsRoutines
        oRoutines.BatchDefNamesCollection = oCollBatchDefNames

        ' SetupTableMap overwrites m_oTableMapCollection, so the shared map is saved here and put
        ' back once the new engine holds the rights map.
        Dim oSavedMap As Galtarix.DBCopy.Schema.TableMapCollection = m_oTableMapCollection
        SetupTableMap(db.Schema, oRoutines)
        ' The previous engine is disposed and replaced; it gets only the five listed settings, not
        ' the options InitializeEngine copies.
        If Not m_oImportExportEngine Is Nothing Then m_oImportExportEngine.Dispose()
        m_oImportExportEngine = New ImportExportEngine
        With m_oImportExportEngine
            .CustomRoutines = oRoutines
            .TableMapCollection = m_oTableMapCollection
            .CallStack = m_oCallStack
            .TransferMode = m_eTransferMode
            .DataDefinitionType = m_eDataDefType

        End With
        m_oTableMapCollection = oSavedMap

        oRoutines.Engine = m_oImportExportEngine

        ' The root comes from the routines rather than the three fixed root names.
        m_oImportExportEngine.ExportToXml(db, strXmlFile, oRoutines.RootTable)
    End Sub

    ''' <summary>
    ''' Mirror of ExportBatchDefRights; the engine left in place is reused by the next
    ''' InitializeEngine, which sets the shared map on it again.
    ''' </summary>
    Public Sub ImportBatchDefRights(ByVal db As KdoDatabase, _
            ByVal oCollBatchDefs As Dictionary(Of Integer, BatchDefModifiedData), _
            ByVal strXmlFile As String)

        Dim oRoutines As New Galtarix.DBCopy.CustomRoutines.BatchDefRightsRoutines
        oRoutines.BatchDefModifiedCollection = oCollBatchDefs

        Dim oSavedMap As Galtarix.DBCopy.Schema.TableMapCollection = m_oTableMapCollection
        SetupTableMap(db.Schema, oRoutines)
        If Not m_oImportExportEngine Is Nothing Then m_oImportExportEngine.Dispose()
        m_oImportExportEngine = New ImportExportEngine
        With m_oImportExportEngine
            .CustomRoutines = oRoutines
            .TableMapCollection = m_oTableMapCollection
            .CallStack = m_oCallStack
            .TransferMode = m_eTransferMode
            .DataDefinitionType = m_eDataDefType
        End With
        m_oTableMapCollection = oSavedMap

        oRoutines.Engine = m_oImportExportEngine

        ' The publish batch ID is passed as 0 because rights are not tied to a batch.
        m_oImportExportEngine.ImportFromXml(db, strXmlFile, oRoutines.RootTable, 0)
    End Sub

    Public Function GetValidSetupObjects( _
            Optional ByVal oKdoDb As KdoDatabase = Nothing) As List(Of String)

        On Error GoTo ErrorExit
        ' Reads the schema from the database, so a database is needed even though the parameter is
        ' optional.
        Setup(oKdoDb.Schema)

        Dim oCollection As List(Of String)

        InitializeEngine()
        ' Must follow InitializeEngine and come before the copier is built, because OldDbVersion
        ' is read from the engine right after.
        ReadVersions(oKdoDb)

        Dim oCopier As ObjectCopier
        oCopier = New ObjectCopier
        oCopier.DBVersion = m_oImportExportEngine.OldDbVersion
        oCopier.Engine = m_oImportExportEngine
        oCopier.TableMapCollection = m_oTableMapCollection
        oCopier.CallStack = m_oCallStack


        oCollection = Nothing
        ' The list starts as Nothing and is filled by the copier through the argument.
        oCopier.GetValidObjects(c_strSetup, oCollection)

        GetValidSetupObjects = oCollection
        Cleanup()
        Exit Function

ErrorExit:
        HandleError()
        Return GetValidSetupObjects
    End Function

    Public Function GetNamesFromMdb( _
            ByVal strTable As String, _
            ByVal oKdoDb As KdoDatabase) As List(Of String)

        On Error GoTo ErrorExit
        Setup(oKdoDb.Schema)
        InitializeEngine()
        ReadVersions(oKdoDb)

        Dim oCopier As New ObjectCopier
        With oCopier
            .Engine = m_oImportExportEngine
            .TableMapCollection = m_oTableMapCollection
            .CallStack = m_oCallStack
            .CustomRoutines = m_oRoutines

        End With

        ' The copier reads names from the given table of this database using the current routines.
        GetNamesFromMdb = oCopier.GetNamesFromDb(strTable, oKdoDb)
        Cleanup()
        Exit Function

ErrorExit:
        HandleError()
        Return GetNamesFromMdb
    End Function

    ''' <summary>
    ''' Reads version data through a DaoTable bound to the setup map; the Finally block disposes it
    ''' even when the read fails, and the error then reaches the caller's handler.
    ''' </summary>
    Private Sub ReadVersions(ByVal oKdoDb As KdoDatabase)

        Dim oDao As New Galtarix.DBCopy.IO.DaoTable
        Try
            oDao.Database = oKdoDb
            oDao.Engine = m_oImportExportEngine
            oDao.TableMap = m_oTableMapCollection(c_strSetup)
            m_oImportExportEngine.ReadVersions(oDao)
        Finally
            oDao.Dispose()
        End Try

    End Sub

    Public Function GetNamesFromXml( _
            ByVal strTable As String, _
            ByVal strXmlFile As String, _
            Optional ByVal dbSrc As KdoDatabase = Nothing) As List(Of String)

        On Error GoTo ErrorExit
        Dim eValidation As System.Xml.ValidationType

        ' A map from an earlier call is reused; dbSrc is needed only when none exists yet.
        If m_oTableMapCollection Is Nothing Then
            Setup(dbSrc.Schema)
        End If
        InitializeEngine()

        Dim oCopier As ObjectCopier
        oCopier = New ObjectCopier

        With oCopier
            .TableMapCollection = m_oTableMapCollection
            .CallStack = m_oCallStack
            .CustomRoutines = m_oRoutines
        End With

        ' The validation follows the current format: schema for schema files and DTD for DTD
        ' files, for example DTD with the default setting.
        Select Case (m_eDataDefType)
            Case ImportExportEngine.DataDefType.KfxAcXmlSchema
                eValidation = System.Xml.ValidationType.Schema
            Case ImportExportEngine.DataDefType.KfxAcXmlDtd
                eValidation = System.Xml.ValidationType.DTD
            Case Else
                ' HTML or other types cannot validate XML; the exception is trapped by On Error
                ' and re-raised through HandleError.
                Throw New NotSupportedException
        End Select

        GetNamesFromXml = oCopier.GetNamesFromXml(strTable, strXmlFile, eValidation)
        Cleanup()
        Exit Function

ErrorExit:
        HandleError()
        Return GetNamesFromXml
    End Function

    ''' <summary>
    ''' IDs are ignored until an XML export has created the list.
    ''' </summary>
    Public Sub AddDocID(ByVal lDocID As Integer)
        If Not m_oDocIDs Is Nothing Then
            m_oDocIDs.Add(lDocID)
        End If
    End Sub

    ''' <summary>
    ''' Writes the batch catalog DTD plus DTD and HTML descriptions of all three roots into one
    ''' folder, restoring the caller's data definition type on both success and failure.
    ''' </summary>
    Public Sub SchemaGenerate( _
            ByVal oSchema As KfxSchema, _
            ByVal strPath As String)

        Dim eSavedDataDefType As ImportExportEngine.DataDefType = m_eDataDefType
        Try
        Dim oAcisDbXmlConverter As AcisDbXmlConverter

        Setup(oSchema)

        ' Makes sure file names can be appended directly: "out" becomes "out\" and then
        ' "out\AcSetup.dtd".
        If Right(strPath, 1) <> "\" Then strPath = strPath & "\"

        oAcisDbXmlConverter = New AcisDbXmlConverter
        ' The converter is disposed even when the catalog export fails; the error then reaches the
        ' outer Catch.
        Try
            oAcisDbXmlConverter.ExportCatalogDataDefinitionFromSchema(oSchema, strPath & "BatchCat.dtd")
        Finally
            If Not oAcisDbXmlConverter Is Nothing Then
                CType(oAcisDbXmlConverter, IDisposable).Dispose()
            End If
        End Try

        m_eDataDefType = ImportExportEngine.DataDefType.KfxAcXmlDtd
        ' With a Nothing database ExportDataDefinition uses the map built from oSchema at the
        ' start of this method, or one built by an earlier call.
        ExportDataDefinition(Nothing, strPath & "AcSetup.dtd", c_strSetup)
        ExportDataDefinition(Nothing, strPath & "AcBatch.dtd", c_strRuntime)
        ExportDataDefinition(Nothing, strPath & "AcDocs.dtd", c_strRuntimeDocuments)

        ' The type in use before this method is restored once the HTML files are written.
        m_eDataDefType = ImportExportEngine.DataDefType.KfxAcHtmlDoc
        ExportDataDefinition(Nothing, strPath & "AcSetup.htm", c_strSetup)
        ExportDataDefinition(Nothing, strPath & "AcBatch.htm", c_strRuntime)
        ExportDataDefinition(Nothing, strPath & "AcDocs.htm", c_strRuntimeDocuments)
        m_eDataDefType = eSavedDataDefType

        Cleanup()

        Exit Sub

        Catch
        ' Restored before HandleError because HandleError re-raises and no later line in this
        ' method runs.
        m_eDataDefType = eSavedDataDefType
        HandleError()
        End Try
    End Sub

#End Region

#Region " Private Functions "

    ' ********** Private Functions **********
    '

    Private Overloads Sub Setup( _
            Optional ByRef oSchema As KfxSchema = Nothing)

        ' A TableSetup is created on every call but used only while no map exists, so the first
        ' schema given decides the maps for the instance's lifetime.
        Dim oTableSetup As New Galtarix.DBCopy.Schema.TableSetup

        If (m_oTableMapCollection Is Nothing) Then
            With oTableSetup
                .MappingSchema = oSchema
                .CallStack = m_oCallStack
                ' Ensures a routines object exists before any engine work; InitializeEngine
                ' replaces it later anyway.
                If m_oRoutines Is Nothing Then
                    m_oRoutines = New Galtarix.DBCopy.CustomRoutines.BatchRoutines
                End If

                m_oTableMapCollection = New Galtarix.DBCopy.Schema.TableMapCollection
                ' All three roots go into one collection, so any later lookup by c_strSetup,
                ' c_strRuntime or c_strRuntimeDocuments finds its map.
                .GenerateTableMapCollection(c_strSetup, m_oTableMapCollection)
                .GenerateTableMapCollection(c_strRuntime, m_oTableMapCollection)
                .GenerateTableMapCollection(c_strRuntimeDocuments, m_oTableMapCollection)
            End With
        End If

    End Sub

    Private Overloads Sub SetupTableMap(ByVal oSchema As KfxSchema, _
            ByVal oRoutines As CustomRoutines.IBaseRoutines)

        Dim oTableSetup As Galtarix.DBCopy.Schema.TableSetup
        oTableSetup = New Galtarix.DBCopy.Schema.TableSetup
        With oTableSetup
            .MappingSchema = oSchema
            .CallStack = m_oCallStack

            ' This replaces the shared map with one holding only the routine's MapRoots. The
            ' rights methods restore the previous map once their engine holds this one.
            m_oTableMapCollection = New Galtarix.DBCopy.Schema.TableMapCollection
            Dim strRoot As String
            ' One map is generated for each root the routines name, all in the new collection.
            For Each strRoot In oRoutines.MapRoots
                .GenerateTableMapCollection(strRoot, m_oTableMapCollection)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Runs only after success, so a failed operation leaves its trace for the error text and the
    ''' next operation.
    ''' </summary>
    Private Sub Cleanup()

        m_oCallStack.Clear()

    End Sub

    ''' <summary>
    ''' Shared body of the XML imports: it sets the IDs on the engine, gives the routines a document
    ''' range and imports from the given root.
    ''' </summary>
    Private Sub ImportFromXml( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByVal strRoot As String, _
            ByRef lPubBatchDefID As Integer, _
            ByRef lBatchID As Integer, _
            Optional ByVal lFirstDoc As Integer = -1, _
            Optional ByVal lLastDoc As Integer = -1)

        On Error GoTo ErrorExit
        Setup(oKdoDb.Schema)

        InitializeEngine()
        m_oImportExportEngine.DestPubBatchDefID = lPubBatchDefID
        m_oImportExportEngine.SrcPubBatchDefID = lPubBatchDefID
        m_oImportExportEngine.DestBatchID = lBatchID
        m_oImportExportEngine.SrcBatchID = lBatchID

        m_oRoutines.FirstDoc = lFirstDoc
        ' A lone first document selects only itself: (3, -1) gives 3 to 3, while (0, -1) from the
        ' batch-only import gives 0 to -1.
        If (lFirstDoc > 0 And lLastDoc = -1) Then
            m_oRoutines.LastDoc = lFirstDoc
        Else
            m_oRoutines.LastDoc = lLastDoc
            ' Defect 3390.
            If (lFirstDoc = -1) Then
                lFirstDoc = 1
            End If
        End If

        ' No Cleanup here; the public wrappers call it after this method returns successfully.
        m_oImportExportEngine.ImportFromXml(oKdoDb, strXmlFile, strRoot, lPubBatchDefID)
        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    ''' <summary>
    ''' Writes one description of the given root in the current format; with a Nothing database the
    ''' map must already exist.
    ''' </summary>
    Private Sub ExportDataDefinition( _
            ByVal oKdoDb As IKdoDatabase, _
            ByRef strDefFile As String, _
            ByRef strRoot As String)

        On Error GoTo ErrorExit
        Dim oXmlDump As Galtarix.DBCopy.IO.XmlDump
        Dim oSchemaDump As Galtarix.DBCopy.IO.SchemaDump
        Dim oDtdDump As Galtarix.DBCopy.IO.DtdDump
        Dim oHtmlDump As Galtarix.DBCopy.IO.HtmlDump
        Dim oTableMap As Galtarix.DBCopy.Schema.TableMap

        Dim strTemp As String

        If Not (oKdoDb Is Nothing) Then
            Setup(oKdoDb.Schema)
        End If

        ' The map for the root is looked up before any file is created.
        oTableMap = m_oTableMapCollection(strRoot)


        ' All four writers are created, but only the one matching the current type is used.
        oXmlDump = New Galtarix.DBCopy.IO.XmlDump
        oSchemaDump = New Galtarix.DBCopy.IO.SchemaDump
        oDtdDump = New Galtarix.DBCopy.IO.DtdDump
        oHtmlDump = New Galtarix.DBCopy.IO.HtmlDump

        Select Case (m_eDataDefType)
            Case ImportExportEngine.DataDefType.KfxAcXmlSchema
                ' The XML document is opened before the schema is written into it and saved only
                ' after the export finishes.
                oXmlDump.OpenXml(strDefFile, "", "")
                With oSchemaDump
                    .TableMapCollection = m_oTableMapCollection
                    .XmlDump = oXmlDump
                    .CallStack = m_oCallStack
                    .ExportSchema(oTableMap)
                End With
                oXmlDump.Save()


            Case ImportExportEngine.DataDefType.KfxAcXmlDtd

                With oDtdDump
                    .TableMapCollection = m_oTableMapCollection
                    .DtdFile = strDefFile
                    .CallStack = m_oCallStack
                    .Export(oTableMap)
                End With

                ' Defect 696
                If UseUniversalFormat And strRoot = c_strSetup And m_eDbType = KfxAcDatabaseType.KfxAcDbPublish Then
                    strTemp = strDefFile
                    ' Keeps the folder part up to the last backslash: "C:\out\AcSetup.dtd" becomes
                    ' "C:\out\AcisPT.dtd"; with no backslash InStrRev gives 0 and the name stays
                    ' bare.
                    strTemp = Left(strDefFile, InStrRev(strDefFile, "\", , CompareMethod.Text)) & "AcisPT.dtd"
                    With oDtdDump
                        .DtdFile = strTemp
                        .ExportPrimaryKeys = True
                        .Export(oTableMap)
                    End With
                End If

            Case ImportExportEngine.DataDefType.KfxAcHtmlDoc
                With oHtmlDump
                    .TableMapCollection = m_oTableMapCollection
                    .HtmlFile = strDefFile
                    .CallStack = m_oCallStack
                    .Export(oTableMap)
                End With
            Case Else
                ' Raises VB error 380, "Invalid property value", which the handler re-raises
                ' through HandleError.
                Err.Raise(380)
        End Select

        Exit Sub

ErrorExit:
        HandleError()
    End Sub

    ''' <summary>
    ''' Shared body of the setup and runtime XML exports; in universal format it runs two passes,
    ''' first a .unv file and then the normal XML file.
    ''' </summary>
    Private Sub ExportToXml( _
            ByVal oKdoDb As KdoDatabase, _
            ByVal strXmlFile As String, _
            ByRef strRoot As String, _
            ByVal lPubBatchDefID As Integer, _
            ByVal lBatchID As Integer)

        On Error GoTo ErrorExit
        Dim strTemp As String

        Setup(oKdoDb.Schema)

        If m_oDocIDs Is Nothing Then
            m_oDocIDs = New List(Of Integer)
        Else
            m_oDocIDs.Clear()
        End If
        InitializeEngine()
        m_oImportExportEngine.DestPubBatchDefID = lPubBatchDefID
        m_oImportExportEngine.SrcPubBatchDefID = lPubBatchDefID
        m_oImportExportEngine.DestBatchID = lBatchID
        m_oImportExportEngine.SrcBatchID = lBatchID

        ' The root test compares text, and Option Compare Text makes it case-insensitive.
        If UseUniversalFormat And strRoot = c_strSetup And m_eDbType = KfxAcDatabaseType.KfxAcDbPublish Then
            strTemp = m_strExportDataDefinitionFile
            ' The universal DTD goes next to the configured definition file, for example
            ' "D:\defs\AcSetup.dtd" gives "D:\defs\AcisPT.dtd".
            strTemp = Left(strTemp, InStrRev(strTemp, "\", , CompareMethod.Text)) & "AcisPT.dtd"
            m_oImportExportEngine.ExportDataDefinitionFile = strTemp
            m_oImportExportEngine.CopyPrimaryKeys = True
            ' Every ".xml" in the file name is replaced, so "batch.xml" is exported first as
            ' "batch.unv".
            m_oImportExportEngine.ExportToXml(oKdoDb, Replace(strXmlFile, ".xml", ".unv"), strRoot)
            ' Re-initialising gives the second pass new routines and reset IDs, so the IDs are set
            ' again and the universal settings are turned off before the normal export.
            InitializeEngine()
            m_oImportExportEngine.SrcPubBatchDefID = lPubBatchDefID
            m_oImportExportEngine.DestPubBatchDefID = lPubBatchDefID
            m_oImportExportEngine.SrcBatchID = lBatchID
            m_oImportExportEngine.DestBatchID = lBatchID
            m_oImportExportEngine.UseUniversalFormat = False
            m_oImportExportEngine.CopyPrimaryKeys = False
        End If


        m_oImportExportEngine.ExportToXml(oKdoDb, strXmlFile, strRoot)

        Exit Sub
ErrorExit:
        HandleError()
    End Sub

    ''' <summary>
    ''' Logs the failure, releases per-operation objects and re-raises the original error; because
    ''' it raises, no code after a call to it runs.
    ''' </summary>
    Private Sub HandleError()

        Dim lErrNum As Integer
        Dim strErrSource As String
        Dim strErrDesc As String
        Dim strErrHelpFile As String
        Dim lErrHelpCtx As Integer

        ' The error details are copied first because the dispose and rollback calls below may
        ' reset the Err object.
        lErrNum = Err.Number
        strErrSource = Err.Source
        strErrDesc = Err.Description
        strErrHelpFile = Err.HelpFile
        lErrHelpCtx = Err.HelpContext

        ' Recreated if a Dispose has cleared it, so logging and the error text still work.
        If m_oCallStack Is Nothing Then m_oCallStack = New CallStack
        m_oCallStack.LogException()

        ' Dropping the engine means the next operation builds a fresh one in InitializeEngine.
        If Not m_oImportExportEngine Is Nothing Then
            m_oImportExportEngine.Dispose()
            m_oImportExportEngine = Nothing
        End If

        If Not (m_oRoutines Is Nothing) Then
            If Not m_oRoutines.BatchCat Is Nothing Then
                ' Only a transaction still open on the batch catalog is rolled back; BatchCat is
                ' set only by the Db and marked-object imports.
                If (m_oRoutines.BatchCat.IsInTransaction) Then
                    m_oRoutines.BatchCat.RollbackTransaction()
                End If
            End If
            m_oRoutines.Dispose()
            m_oRoutines = Nothing
        End If

        ' The original number, source and help data are kept; only the description gains the call
        ' stack text in square brackets.
        Err.Raise(lErrNum, strErrSource, strErrDesc & " [" & _
            m_oCallStack.GetCallStack & "]", strErrHelpFile, lErrHelpCtx)

    End Sub

#End Region

#Region " Event Handlers "

    ' ********** Event Handlers **********
    '

    Private Sub m_oImportExportEngine_Status(ByRef strMsg As String) Handles m_oImportExportEngine.Status

        ' The same string variable is forwarded ByRef, so a listener's change flows back to the
        ' engine.
        RaiseEvent Status(strMsg)

    End Sub

    Private Sub m_oImportExportEngine_Warning(ByRef strWarning As String) Handles m_oImportExportEngine.Warning

        RaiseEvent Warning(strWarning)

    End Sub
#End Region

#Region "Clean DAO"

    ''' <summary>
    ''' Copies setup and runtime data from one MDB file into another inside a single destination
    ''' transaction, with options fixed for an in-place update.
    ''' </summary>
    Public Sub CleanDAODatabase(ByVal strSrcDb As String, ByVal strDestDb As String, ByRef lPubBatchDefID As Integer, ByRef lBatchID As Integer)

        On Error GoTo ErrorExit
        Dim oKdoSrcDb As KdoDatabase
        Dim oKdoDestDb As KdoDatabase

        oKdoSrcDb = GetKdoLibDb(strSrcDb)
        oKdoDestDb = GetKdoLibDb(strDestDb)

        ' These settings stay on the instance after this method and apply to later operations too.
        TransferMode = KfxAcTransferModes.UpdateDuplicates
        CopySamples = False
        CopySblScripts = False
        AllowReleaseScripts = True
        AllowCopyCustomModules = True
        IncrementCounters = False
        ClearPubDate = False

        ' Builds the maps once, so the two imports below reuse them.
        Setup(oKdoDestDb.Schema) ' can use any db
        Cleanup()

        oKdoDestDb.BeginTransaction()
        ImportSetupFromDb(oKdoSrcDb, oKdoDestDb, lPubBatchDefID) ' we must create setup entries for all batch classes first
        ' lPubBatchDefID now holds the ID returned by the setup import and is used as both source
        ' and destination publish ID.
        ImportRuntimeFromDb2(oKdoSrcDb, oKdoDestDb, lPubBatchDefID, lPubBatchDefID, lBatchID)
        oKdoDestDb.CommitTransaction()
        oKdoSrcDb.Close()
        oKdoDestDb.Close()

        Exit Sub

ErrorExit:
        ' If HandleError in a called import has already rolled back through BatchCat,
        ' IsInTransaction is false here and no second rollback is attempted.
        If Not oKdoDestDb Is Nothing AndAlso oKdoDestDb.IsInTransaction Then
            oKdoDestDb.RollbackTransaction()
        End If
        If Not oKdoSrcDb Is Nothing Then oKdoSrcDb.Close()
        If Not oKdoDestDb Is Nothing Then oKdoDestDb.Close()
        HandleError()
    End Sub

    ''' <summary>
    ''' Creates a database object, sets its activation password before opening, then opens the file
    ''' as an MDB connection with both flags set to True.
    ''' </summary>
    Private Function GetKdoLibDb(ByRef strFile As String) As KdoDatabase
        GetKdoLibDb = New KdoDatabase
        GetKdoLibDb.ActivatePassword = "<kdo-activate-password>"
        GetKdoLibDb.OpenMdbConnection(strFile, True, True)
    End Function
#End Region

    'RENLETEC 365
    'Acis ID Translation
    Public Function GetAcisIdMapCollection() As Galtarix.ACIS.IDTranslation.AcisMapInfoCollection
        ' Reads the map from the engine of the latest operation; before any operation, or after
        ' HandleError or Dispose, m_oImportExportEngine is Nothing.
        Return m_oImportExportEngine.GetAcisIdMapCollection()
    End Function

    ''' <summary>
    ''' Copied to the engine by InitializeEngine; ExportToXml turns it on for the universal pass and
    ''' off for the normal pass regardless of this value.
    ''' </summary>
    Public Property CopyPrimaryKeys() As Boolean
        Get
            Return m_bCopyPrimaryKeys
        End Get
        Set(ByVal value As Boolean)
            m_bCopyPrimaryKeys = value
        End Set
    End Property

End Class
