Option Compare Text
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Imports Galtarix.RENLETEC
Imports Galtarix.AbsDB
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports Galtarix.Capture.SDK.CustomModule
Imports Galtarix.Capture.ReportingCom
Imports Galtarix.Capture.DBLiteOpt
Imports Galtarix.RENLETEC.Interop
Imports System.ComponentModel

#Region "Batch class"
Partial Public Class Batch
    Implements IBatch

    ''' <summary>
    ''' Batch wraps one runtime batch: the lock on it, its database, its cached catalog values, its
    ''' statistics cache and any page licenses it consumes.
    ''' </summary>
    Private Const THIS_FILE = "Batch"

    '  these are not used with cached recordsets
    Private m_strName As String
    ''' <summary>
    ''' These cached copies back the read-only properties whenever m_oBatchInfo is Nothing.
    ''' batchOpenHelper fills them from the batch catalog, and the BatchInfo setter fills name, ID
    ''' and field value.
    ''' </summary>
    Private m_nBatchId As Integer
    Private m_nPubBatchDefID As Integer
    Private m_strBatchClassName As String
    Private m_nPriority As Integer
    Private m_strStationID As String
    Private m_strCreateDate As String
    Private m_strScanStationID As String
    Private m_strScanUser As String
    Private m_bContainsErrors As Boolean
    Private m_strUser As String
    Private m_nProcessID As Integer
    Private m_nState As Integer
    Private m_nActualDocs As Integer
    Private m_nActualPages As Integer
    Private m_strBatchFieldValue As String

    Private Const absBatchDir As String = "BatchDb\"
    Private Const absBatchCatalogDir As String = "BatchDb\catalog\"
    Private Const m_strBatchDatabaseDir As String = "BatchDb"
    Private Const m_strExportSetupSchema As String = "AcSetup.dtd"
    Private Const m_strExportRuntimeSchema As String = "AcBatch.dtd"
    Private Const m_strExportRuntimeDocSchema As String = "AcDocs.dtd"
    Private Const absTableBatch As String = "Batch"
    Private Const absTableBatchPage As String = "BatchPage"
    Private Const absTableBatchDef As String = "BatchDef"
    Private Const absTableDocument As String = "DocumentDef"
    Private Const absTableBatchDocument As String = "BatchDocument"
    Private Const absColImageDir As String = "ImageDir"
    Private Const absColModifiedDateTime As String = "ModifiedDateTime"
    ''' <summary>
    ''' Longest custom storage string name accepted by CustomStorageString; longer names throw.
    ''' </summary>
    Private Const m_nMaxCSSName As Integer = 255

    ' Declare batch level variables
    Private m_oRuntimeSession As RuntimeSession
    Private m_nRequestingProcessId As Integer

    Private m_oBatchInfo As AbsBatchInfo  '  batch properties
    Private m_oBatch As AbsBatch          '  Runtime batch
    Private m_dbDatabase As KdoDatabase   '  Runtime Database
    Private m_strLastPublishedDate As String
    Private m_strImageDir As String
    Private m_oACDataConnection As ACDataConnection
    Private m_oSetupDataConnection As ACDataConnection
    Private Const absAscentCaptureSetupRoot As String = "AscentCaptureSetup"
    Private Const absAscentCaptureRuntimeRoot As String = "AscentCaptureRuntime"
    Private Const absKdoDatabasePassword As String = "YOUR_DB_PASSWORD"
    Private m_oLicenseConnection As ACLicClnt.LicClientConnection
    Private m_nImageFilePages As Integer
    Private m_nEDocPages As Integer
    Private m_bHasScanLicense As Boolean
    ''' <summary>
    ''' Page tolerance allowed in LicensePages before a shortfall in volume license counts as an
    ''' error.
    ''' </summary>
    Private Const m_nMaxVolumeSlop As Integer = 1000
    Private m_bIsSpawnedChildBatch As Boolean
    Private m_strBatchDefGuid As String

    Private m_strAscentLocalPath As String
    Private m_strServerPath As String

    '  Declare statistics object
    Private m_oStats As BatchStatCache
    ' Batch Collection - Not Null if the current batch is being enumerated over
    Private m_oBatchCollection As BatchCollection
    Private m_oVariables As New Galtarix.ValvoNia.VariableInterface
#Region "Properties"


    ''' <summary>
    ''' Set while a BatchCollection is enumerating this batch. While it is set,
    ''' FreeUnmanagedResources leaves m_oBatchInfo unreleased.
    ''' </summary>
    Friend Property BatchCollection() As BatchCollection
        Get
            Return m_oBatchCollection
        End Get
        Set(ByVal Value As BatchCollection)
            m_oBatchCollection = Value
        End Set
    End Property

#Region "Frequently Used Constructors and Disposers"
    ''' <summary>
    ''' ClearBatchLocked runs here only to put the fields into their default state. The license
    ''' connection and session are still Nothing, so nothing is released. The server and local paths
    ''' are read once per object and reused for all exports.
    ''' </summary>
    Protected Friend Sub New()
        ClearBatchLocked()
        m_strServerPath = Registry.GetAscentServerPath
        m_strAscentLocalPath = Registry.GetAscentLocalPath
    End Sub

    ''' <summary>
    ''' Resets the object to the unlocked state. The order matters: the feature license is released
    ''' and the session lock mark is cleared while those objects still exist. The COM objects are
    ''' freed next, and the connections are disposed last, which includes ClientDispose on the
    ''' license connection.
    ''' </summary>
    Private Sub ClearBatchLocked()
        If Not m_oLicenseConnection Is Nothing Then
            m_oLicenseConnection.ReleaseFeatureLicense(ACLicClnt.FeatureLicenseTypes.LIC_RUNTIME_SOLUTION)
        End If
        If Not m_oRuntimeSession Is Nothing Then
            Me.RuntimeSession.ClearBatchedLocked(Me)
        End If

        '  Set member variables to default
        m_strImageDir = ""
        m_strLastPublishedDate = ""
        m_nRequestingProcessId = 0
        m_nBatchId = 0
        m_nImageFilePages = 0
        m_nEDocPages = 0
        ' Cleared so the next LicensePages call requests the feature license again, since it was
        ' just released above.
        m_bHasScanLicense = False

        m_strBatchClassName = ""

        FreeUnmanagedResources()
        FreeManagedResources()
    End Sub

    ' free unmanaged objects
    Private Sub FreeUnmanagedResources()
        ' While a collection is enumerating, m_oBatchInfo is not released here.
        If m_oBatchCollection Is Nothing Then
            Utility.ReleaseComObject(m_oBatchInfo)
        End If
        Utility.ReleaseComObject(m_oBatch)
        Utility.ReleaseComObject(m_dbDatabase)
    End Sub

    ' Free managed objects
    Private Sub FreeManagedResources()
        ' Each connection is set to Nothing after Dispose so ExtractRuntimeACDataElement and
        ' ExtractSetupACDataElement build a fresh one on the next call.
        If Not m_oACDataConnection Is Nothing Then
            m_oACDataConnection.Dispose()
            m_oACDataConnection = Nothing
        End If
        If Not m_oSetupDataConnection Is Nothing Then
            m_oSetupDataConnection.Dispose()
            m_oSetupDataConnection = Nothing
        End If
        ' Reached after ClearBatchLocked has already released the feature license on this
        ' connection.
        If Not m_oLicenseConnection Is Nothing Then
            m_oLicenseConnection.ClientDispose()
            m_oLicenseConnection = Nothing
        End If
    End Sub
#End Region

#Region "Readonly Properties"

    ' AbsBatchInfo "batch properties"
    Friend Property BatchInfo() As AbsBatchInfo
        Get
            Return m_oBatchInfo
        End Get
        Set(ByVal Value As AbsBatchInfo)
            ' The setter reads members of Value, so it cannot be assigned Nothing.
            m_oBatchInfo = Value
            ' This code makes it so that if we clear the BatchInfo
            ' in order to free all resources associated with it,
            ' future calls to Batch variables still works because
            ' all of the Batch information variables are filled
            ' with the correct values instead of defaults
            m_strName = Value.Name
            m_nBatchId = Value.BatchID
            m_strBatchFieldValue = Value.BatchFldVal
        End Set
    End Property

    ' Return the batch field value
    Public ReadOnly Property BatchFieldValue() As String Implements IBatch.BatchFieldValue
        Get
            ' The live BatchInfo is read only when no field value has been cached.
            If (Not m_oBatchInfo Is Nothing And String.IsNullOrEmpty(m_strBatchFieldValue)) Then
                Return m_oBatchInfo.BatchFldVal
            Else
                Return m_strBatchFieldValue
            End If
        End Get
    End Property


    ' Return the Published BatchDefID associated with this Batch instance
    Public ReadOnly Property PubBatchDefID() As Integer Implements IBatch.PubBatchDefID
        Get
            ' Zero means no batch has been opened, created or locked yet, because batchOpenHelper
            ' is the only place that sets this value.
            If m_nPubBatchDefID = 0 Then
                Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" + CStr(KfxDbError.KfxDbInvalidPubBatchDefID)), KfxDbError.KfxDbInvalidPubBatchDefID)
            End If
            Return m_nPubBatchDefID
        End Get
    End Property


    ' Internal property to return the BatchID
    Public ReadOnly Property BatchId() As Integer Implements IBatch.BatchId
        Get
            ' Set by batchOpenHelper and by the BatchInfo setter. It goes back to 0 in
            ' ClearBatchLocked.
            Return m_nBatchId
        End Get
    End Property


    '  Return last published date
    Public ReadOnly Property LastPublishedDate() As String Implements IBatch.LastPublishedDate
        Get
            ' The value is cached at open, but reading it still requires an open batch.
            checkBatchIsOpen()
            Return m_strLastPublishedDate
        End Get
    End Property

    ' Return count for Documents
    Public ReadOnly Property DocumentCount() As Integer Implements IBatch.DocumentCount
        Get
            ' This property and the ones below read the live BatchInfo when it is present, and
            ' otherwise fall back to the values cached at open.
            If m_oBatchInfo Is Nothing Then
                Return m_nActualDocs
            Else
                Return m_oBatchInfo.ActualDocs
            End If
        End Get
    End Property

    ' Return count for Pages
    Public ReadOnly Property PageCount() As Integer
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_nActualPages
            Else
                Return m_oBatchInfo.ActualPages
            End If
        End Get
    End Property

#Region "Readonly related batch properties"
    '  Return instance of RuntimeSession that owns this object
    Friend Property RuntimeSession() As RuntimeSession
        Get
            If m_oRuntimeSession Is Nothing Then
                Throw New SDK.CustomModule.InvalidOperationException(My.Resources.ResourceManager.GetString("str" + CStr(KfxDbError.KfxDbAlreadyLoggedOut)), KfxDbError.KfxDbAlreadyLoggedOut)
            End If
            Return m_oRuntimeSession
        End Get
        Set(ByVal Value As RuntimeSession)
            m_oRuntimeSession = Value
        End Set
    End Property


    Public ReadOnly Property Name() As String Implements IBatch.Name
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_strName
            Else
                Return m_oBatchInfo.Name
            End If
        End Get
    End Property


    ' Return the BatchClass
    Public ReadOnly Property BatchClassName() As String Implements IBatch.BatchClassName
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_strBatchClassName
            Else
                Return m_oBatchInfo.BatchClassName
            End If
        End Get
    End Property


    ' Return the CreateDate
    Public ReadOnly Property CreateDate() As String Implements IBatch.CreateDate
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_strCreateDate
            Else
                Return CStr(m_oBatchInfo.CreateDateTime)
            End If
        End Get
    End Property


    ' Return the ScanStationID
    Public ReadOnly Property ScanStationID() As String Implements IBatch.ScanStationID
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_strScanStationID
            Else
                Return m_oBatchInfo.ScanStationID
            End If
        End Get
    End Property


    ' Return the ScanUser
    Public ReadOnly Property ScanUser() As String Implements IBatch.ScanUser
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_strScanUser
            Else
                Return m_oBatchInfo.ScanUserID
            End If
        End Get
    End Property

    Public ReadOnly Property BatchGUID() As String Implements IBatch.BatchGUID
        Get
            ' Reads the open batch directly, with no cached fallback and no open check.
            Return m_oBatch.BatchGUID
        End Get
    End Property

    ' Return the HasError
    Public ReadOnly Property HasError() As Boolean Implements IBatch.HasError
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_bContainsErrors
            Else
                Return m_oBatchInfo.ContainsErrors
            End If
        End Get
    End Property


    ' Return the ProcessID
    Public ReadOnly Property ProcessID() As Integer Implements IBatch.ProcessID
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_nProcessID
            Else
                Return m_oBatchInfo.Process
            End If
        End Get
    End Property


    ' Return the User
    Public ReadOnly Property StationID() As String Implements IBatch.StationID
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_strUser
            Else
                Return m_oBatchInfo.User
            End If
        End Get
    End Property


    ' Return the batch priority.
    Public ReadOnly Property Priority() As Integer Implements IBatch.Priority
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_nPriority
            Else
                Return m_oBatchInfo.Priority
            End If
        End Get
    End Property


    '  Returns the the external ID that the Ascent Capture system uses
    ' to identify a batch.
    Public ReadOnly Property ExternalBatchID() As Integer Implements IBatch.ExternalBatchID
        Get
            ' Returns the same value as BatchId.
            Return m_nBatchId
        End Get
    End Property


    ' Return the batch state
    Public ReadOnly Property State() As Integer Implements IBatch.State
        Get
            If m_oBatchInfo Is Nothing Then
                Return m_nState
            Else
                Return m_oBatchInfo.State
            End If
        End Get
    End Property


#End Region ' Readonly related batch properties

#Region "Custom Storage Strings"
    ' Return a CSS value
    Public Property CustomStorageString(ByVal strName As String) As String Implements IBatch.CustomStorageString
        Get
            ' Names longer than m_nMaxCSSName (255) are rejected in both the getter and the
            ' setter.
            If Len(strName) > m_nMaxCSSName Then
                Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" + CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
            End If

            ' The open batch is used when there is one, otherwise the BatchInfo, so this also
            ' works on a batch that is only listed and not locked.
            If Not m_oBatch Is Nothing Then
                Return m_oBatch.GetBatchCustomStringStorage(strName)
            Else
                Return m_oBatchInfo.GetBatchCustomStringStorage(strName)
            End If
        End Get
        Set(ByVal Value As String)
            If Len(strName) > m_nMaxCSSName Then
                Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" + CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
            End If

            ' Set CSS only if there is a value to set.  If not, just remove string from list.
            If Len(Value) > 0 Then
                If Not m_oBatch Is Nothing Then
                    m_oBatch.SetBatchCustomStringStorage(strName, Value)
                Else
                    m_oBatchInfo.SetBatchCustomStringStorage(strName, Value)
                End If
            Else        ' Delete CSS
                If Not m_oBatch Is Nothing Then
                    m_oBatch.DelBatchCustomStringStorage(strName)
                Else
                    m_oBatchInfo.DelBatchCustomStringStorage(strName)
                End If
            End If
        End Set
    End Property
#End Region ' Custom Storage Strings

#Region "Image Directory and Image File"
    ' Getter for images root directory
    Public ReadOnly Property ImageDir() As String Implements IBatch.ImageDir
        Get
            ' ImageDir and OCRDir read the open batch and throw when none is open.
            checkBatchIsOpen()
            Return m_oBatch.BatchImageDir
        End Get
    End Property

    ' Getter for OCR results directory path
    Public ReadOnly Property OCRDir() As String Implements IBatch.OCRDir
        Get
            checkBatchIsOpen()
            Return m_oBatch.BatchOCRDir
        End Get
    End Property


    ' Return the path to the specified image
    Public ReadOnly Property ImageFile(ByVal nImageID As Integer) As String
        Get
            ' Example: image 450 in folder 600 gives ImageDir\600\450.tif.
            Return getImageFile(nImageID) & ".tif"
        End Get
    End Property


    ' Return the path to the specified binary image file
    Public ReadOnly Property BitonalImageFile(ByVal nImageID As Integer) As String
        Get
            ' Example: image 450 gives ImageDir\600\450t.tif.
            Return getImageFile(nImageID) & "t.tif"
        End Get
    End Property


    ' Retrieve the path to the specified image file with the specified extension
    Public ReadOnly Property ImageFileWithExt(ByVal nImageID As Integer, ByVal strExt As String) As String
        Get
            ' strExt is appended after a dot, so it must not include the dot itself.
            Return getImageFile(nImageID) & "." & strExt
        End Get
    End Property
#End Region ' Image Directory and Image File

#End Region ' Readonly Properties

    ' Property to access child batch status
    Friend Property IsSpawnedChildBatch() As Boolean
        Get
            Return m_bIsSpawnedChildBatch
        End Get
        Set(ByVal Value As Boolean)
            m_bIsSpawnedChildBatch = Value
        End Set
    End Property
#End Region  'Properties

#Region "Utility Methods"
    ''' <summary>
    ''' The requesting process ID is checked first. The session lock mark is set before LockBatch,
    ''' and on any failure the Catch calls ClearBatchLocked. That clears the mark and frees whatever
    ''' was opened before the exception is rethrown.
    ''' </summary>
    Public Sub BatchOpen(ByVal nRequestingProcessId As Integer) Implements IBatch.BatchOpen
        Try
            RuntimeSession.processIdValid(nRequestingProcessId)

            ' Mark this batch as locked in the runtime session
            Me.RuntimeSession.SetBatchLocked(Me)

            m_oBatch = RuntimeSession.OpsSession.LockBatch(m_oBatchInfo, nRequestingProcessId)
            batchOpenHelper()
        Catch
            ClearBatchLocked()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Example: ServerPath\PubTypes\Custom\&lt;batch class GUID&gt;\&lt;module ID&gt;. The GUID
    ''' segment comes from batchOpenHelper, so a batch must have been opened first.
    ''' </summary>
    Public Function CustomPublishedDataFolder(ByVal strModuleID As String) As String Implements IBatch.CustomPublishedDataFolder
        Dim strFolder As String
        strFolder = m_strServerPath & "PubTypes\Custom\" & m_strBatchDefGuid & "\" & strModuleID
        Return strFolder
    End Function

    ' Create a batch in the database
    Friend Sub BatchCreate(ByRef oAbsBatchDef As AbsBatchDef, ByVal strBatchName As String, ByVal nProcessID As Integer, Optional ByVal strGUID As String = Nothing)
        ' Same lock-then-create order and rollback on failure as BatchOpen.
        Try
            RuntimeSession.processIdValid(nProcessID)

            '  Mark this batch as locked in the runtime session
            Me.RuntimeSession.SetBatchLocked(Me)

            m_oBatch = RuntimeSession.OpsSession.CreateBatch2(oAbsBatchDef, strBatchName, nProcessID, strGUID)
            batchOpenHelper()
        Catch
            ClearBatchLocked()
            Throw
        End Try
    End Sub

    ' Opens a batch based on the filter settings.
    Friend Sub NextBatchOpen(ByVal nProcessID As Integer,
    ByVal eFilterOptions As KfxDbFilter, ByVal eStates As KfxDbState, Optional ByVal strFilteredSession As String = "")
        ' An empty or Nothing filter session selects the unfiltered lookup.
        If String.IsNullOrEmpty(strFilteredSession) Then
            ' Try to find the next batch given the process and filter options
            m_oBatch = RuntimeSession.OpsSession.LockNextBatch(eFilterOptions, nProcessID, eStates, Nothing, Nothing)
        Else
            m_oBatch = RuntimeSession.OpsSession.LockNextFltBatch(strFilteredSession, eFilterOptions, nProcessID, eStates, Nothing, Nothing)
        End If

        ' If we have no batch to open. Return no error because we found no error and also did not find a batch
        ' Otherwise we have a batch to process
        If (m_oBatch Is Nothing) Then
            ClearBatchLocked()
        Else
            batchOpenHelper()
            ' Here the session is marked only after a batch was found and its helper data loaded.
            ' When no batch is found, nothing is marked.
            Me.RuntimeSession.SetBatchLocked(Me)
        End If
    End Sub

    ' Open the specified batch by ID
    Friend Sub OpenBatchWithID(ByVal nBatchID As Integer, ByVal nProcessID As Integer)
        '  try to find a batch with the specified batch ID
        m_oBatch = RuntimeSession.OpsSession.LockBatchWithFilter(nBatchID, nProcessID, Nothing)

        '  If we have no batch to open. Return no error because we found no error and also did not find a batch
        '  Otherwise we have a batch to work with
        If (m_oBatch Is Nothing) Then
            ClearBatchLocked()
        Else
            ' Same order as NextBatchOpen: the helper runs first, then the session lock mark is
            ' set.
            batchOpenHelper()
            'Mark this batch as locked in the runtime session
            Me.RuntimeSession.SetBatchLocked(Me)
        End If
    End Sub

    ' batch open helper routine
    Private Sub batchOpenHelper()
        Dim oAbsBatchDef As AbsBatchDef

        ' Set first because the database challenge response and the batch catalog lookup below
        ' both use this ID.
        m_nBatchId = m_oBatch.ExternalBatchID

        '  Cache the batchdefid
        m_nPubBatchDefID = m_oBatch.BatchDef.BatchDefID

        '  Open a KdoDatabase object on the Galtarix CaptureCatalog
        m_dbDatabase = m_oBatch.GetKdoDatabase(ChallengeResponse.GenerateChallengeResponse(m_nBatchId))

        ' Cache batchdef properties for SDK clients 
        oAbsBatchDef = m_oBatch.GetBatchDef(m_nPubBatchDefID)

        ' The batch class object is disposed right after its values are copied. The cached image
        ' dir, publish date and GUID outlive it.
        Using New ComDisposer(oAbsBatchDef)
            m_strImageDir = CStr(oAbsBatchDef.ImageDir)
            m_strLastPublishedDate = CStr(oAbsBatchDef.LastPublished)
            m_strBatchDefGuid = oAbsBatchDef.BatchDefGUID
        End Using
        oAbsBatchDef = Nothing

        ' Calculate num pages already being used by license
        m_nImageFilePages = 0
        m_nEDocPages = 0
        ' The page counts present at open become the already-licensed baseline for LicensePages.
        ' When scanning is enabled they stay 0, and LicensePages exits early anyway.
        If Not Me.RuntimeSession.ScanEnabled Then
            m_nImageFilePages = GetPageCount(KfxPageType.KfxPageTypeImage)
            m_nEDocPages = GetPageCount(KfxPageType.KfxPageTypeEDoc)
        End If

        'Get the values from the batch catalog into local storage for caching
        Using poBatchCatDBClient As New BCDBCom.BatchCatDBClient
            ' A snapshot of the catalog row is cached so the read-only properties still answer
            ' after BatchInfo is cleared.
            poBatchCatDBClient.OpenDatabase()
            Dim poBatchCatalogRow As BCDBCom.IBatchCatalogRow = poBatchCatDBClient.GetBatchInfo(m_nBatchId)
            m_strName = poBatchCatalogRow.BatchName
            m_nPriority = poBatchCatalogRow.Priority
            m_strStationID = poBatchCatalogRow.StationID
            ' StationID is also copied into m_strUser, which is what the StationID property
            ' returns when BatchInfo is Nothing.
            m_strUser = poBatchCatalogRow.StationID
            m_nProcessID = poBatchCatalogRow.ProcessID
            m_nState = poBatchCatalogRow.State
            m_strBatchClassName = poBatchCatalogRow.ClassName
            m_nActualDocs = poBatchCatalogRow.ActualDocs
            m_nActualPages = poBatchCatalogRow.ActualPages
            m_strScanStationID = poBatchCatalogRow.ScanStationID
            m_strScanUser = poBatchCatalogRow.ScanUserID
            m_bContainsErrors = poBatchCatalogRow.ContainsErrors
            m_strCreateDate = poBatchCatalogRow.CreationDate.ToString
            poBatchCatalogRow = Nothing
        End Using

        '  Initialize the batch stats object and set up the converter to use it.
        ClearBatchStatistics()
    End Sub

    ' Process the KFS macro information cached in memory to retrieve the macro values using Galtarix.AscentCapture.ACVariables
    Private Sub updateKFSMacros()
        ' Does nothing when no batch is open, when the notification XML is empty or cannot be
        ' read, or when the session has no notifier.
        If Not m_oBatch Is Nothing Then
            Dim strKFSConfigXML As String
            Try
                ' Any failure to read this storage string is treated the same as having no
                ' notification configuration.
                strKFSConfigXML = CStr(m_oBatch.GetBatchCustomStringStorage("Galtarix.Notification.ConfigurationXML"))
            Catch exc As Exception
                strKFSConfigXML = ""
            End Try
            If strKFSConfigXML <> "" Then
                Dim oBatchNotifier As AscentCapture.BatchNotification.BatchNotifier
                oBatchNotifier = RuntimeSession.BatchNotifier
                If Not oBatchNotifier Is Nothing Then
                    Dim oKFSMacros() As String
                    Dim oKFSNames() As String
                    ReDim oKFSMacros(0)
                    ReDim oKFSNames(0)
                    oBatchNotifier.KFSSetNotificationXML(strKFSConfigXML)
                    oBatchNotifier.KFSGetMacros(oKFSMacros, oKFSNames)
                    ' Expansion runs only when at least one macro name came back and the macro and
                    ' name arrays have the same length.
                    If oKFSNames.Length > 0 And _
                    oKFSMacros.Length = oKFSNames.Length Then
                        m_oVariables.Session = RuntimeSession.OpsSession
                        m_oVariables.Batch = m_oBatch
                        m_oVariables.BatchDef = m_oBatch.BatchDef
                        Dim oDoc As AbsDocument
                        m_oVariables.Document = Nothing
                        ' There is no mechanism to know which document to use for ACVariables.
                        ' Use the first one, if it exists.
                        m_oVariables.EnableIndexFieldExpansion = True
                        Dim oDocColl As AbsDocumentColl
                        ' The document whose OrderNumber is 1 becomes the expansion context.
                        ' Documents checked before it are released. The matched one is not
                        ' released, because m_oVariables still holds it.
                        oDocColl = m_oBatch.GetDocumentColl(SEARCHTYPE.SearchTypeFromClass, TYPECOLLECT.TypeCollectAll)
                        Using New ComDisposer(oDocColl)
                            For Each oDoc In oDocColl
                                If oDoc.OrderNumber = 1 Then ' Use first document
                                    m_oVariables.Document = oDoc
                                    Exit For
                                End If
                                If Marshal.IsComObject(oDoc) Then Marshal.ReleaseComObject(oDoc)
                            Next
                        End Using
                        Dim strMarcos() As String
                        'local vars are unrecognized for VBS macros, expand here
                        ReDim strMarcos(oKFSNames.Length - 1)
                        ' strMarcos starts as a copy of each name and is handed to Expand element
                        ' by element. The unexpanded names are passed separately to
                        ' KFSSetMacroValues.
                        For i As Integer = 0 To oKFSNames.Length - 1
                            strMarcos(i) = oKFSNames(i)
                            m_oVariables.Expand(strMarcos(i))
                        Next
                        Dim strKFSConfigXML_new As String
                        ' The rewritten XML is stored back under the same storage string key it
                        ' was read from.
                        strKFSConfigXML_new = oBatchNotifier.KFSSetMacroValues(oKFSMacros, oKFSNames, strMarcos)
                        m_oBatch.SetBatchCustomStringStorage("Galtarix.Notification.ConfigurationXML", strKFSConfigXML_new)
                    End If
                End If
            End If
        End If
    End Sub

    ' Method to export the in-memory batch to an xml file
    Public Sub XMLExport(ByVal strXMLRuntimeFileName As String, Optional ByVal strXMLSetupFileName As String = "") Implements IBatch.XMLExport
        ' An empty file name is rejected before the open check, so this argument error shows up
        ' even when no batch is open.
        If strXMLRuntimeFileName = "" Then
            Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
        End If

        '  Check that a batch is open
        checkBatchIsOpen()

        ' Ensure that the .dtd files used during this export are saved in the appropriate directory
        RuntimeSession.DbXmlConverter.ExportRuntimeDataDefinition(m_dbDatabase, m_strAscentLocalPath & m_strExportRuntimeSchema)
        ' Both DTD files are rewritten on every call, unlike XMLExportBatchOnly, which writes them
        ' only when missing.
        RuntimeSession.DbXmlConverter.ExportSetupDataDefinition(m_dbDatabase, m_strAscentLocalPath & m_strExportSetupSchema)

        ' Use the cache specific to this batch
        RuntimeSession.DbXmlConverter.ExportDataDefinitionFile = m_strAscentLocalPath & m_strExportRuntimeSchema
        ' DbXmlConverter belongs to the RuntimeSession and is shared between batches, so this
        ' batch's statistics cache must be attached before each conversion.
        RuntimeSession.DbXmlConverter.BatchCache = m_oStats
        RuntimeSession.DbXmlConverter.ExportRuntimeToXml(m_dbDatabase, strXMLRuntimeFileName, PubBatchDefID, BatchId)

        If strXMLSetupFileName <> "" Then
            ' The definition file is switched to the setup DTD before the optional setup export.
            RuntimeSession.DbXmlConverter.ExportDataDefinitionFile = m_strAscentLocalPath & m_strExportSetupSchema
            RuntimeSession.DbXmlConverter.ExportSetupToXml(m_dbDatabase, strXMLSetupFileName, PubBatchDefID, BatchId)
        End If
    End Sub

    ' Method to export the in-memory documents to an xml file
    Public Sub XMLExportDocuments(ByVal strXMLRuntimeFileName As String, ByVal nFirstDoc As Integer, Optional ByVal nLastDoc As Integer = -1) Implements IBatch.XMLExportDocuments

        ' Range rules: nFirstDoc may be -1 or up to DocumentCount, and nLastDoc is checked against
        ' DocumentCount only when nFirstDoc > 0. With 5 documents, (2, 7) is rejected, while (-1,
        ' 7) and (2, -1) pass. DocumentCount can come from values cached at open.
        If strXMLRuntimeFileName = "" Then
            Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
        End If

        '     Return to client with error if nfirstdoc > document count
        If nFirstDoc < -1 Or (nFirstDoc > DocumentCount) OrElse (nFirstDoc > 0 And nLastDoc > DocumentCount) Then
            Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
        End If

        '  Check that a batch is open
        checkBatchIsOpen()

        ' Ensure that the .dtd file used during this export exists
        If DoesFileExist(m_strAscentLocalPath & m_strExportRuntimeDocSchema) = False Then
            ' The DTD is written only when the file is missing, so an existing file is used as it
            ' is.
            RuntimeSession.DbXmlConverter.ExportRuntimeDocDataDefinition(m_dbDatabase, m_strAscentLocalPath & m_strExportRuntimeDocSchema)
        End If

        ' Use the cache specific to this batch
        RuntimeSession.DbXmlConverter.ExportDocDataDefinitionFile = m_strAscentLocalPath & m_strExportRuntimeDocSchema
        ' Reattached because the converter is shared by the session.
        RuntimeSession.DbXmlConverter.BatchCache = m_oStats
        RuntimeSession.DbXmlConverter.ExportRuntimeDocsToXml(m_dbDatabase, strXMLRuntimeFileName, m_nPubBatchDefID, BatchId, nFirstDoc, nLastDoc)
    End Sub

    ' Method to export the in-memory batch to an xml file (batch only)
    Public Sub XMLExportBatchOnly(ByVal strXMLRuntimeFileName As String, Optional ByVal strXMLSetupFileName As String = "") Implements IBatch.XMLExportBatchOnly
        If strXMLRuntimeFileName = "" Then
            Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
        End If

        ' Check that a batch is open
        checkBatchIsOpen()

        ' Ensure that the .dtd file used during this export is in the appropriate directory
        ' If the file already exists, do not create it
        If DoesFileExist(m_strAscentLocalPath & m_strExportRuntimeSchema) = False Then
            RuntimeSession.DbXmlConverter.ExportRuntimeDataDefinition(m_dbDatabase, m_strAscentLocalPath & m_strExportRuntimeSchema)
        End If
        If DoesFileExist(m_strAscentLocalPath & m_strExportSetupSchema) = False Then
            RuntimeSession.DbXmlConverter.ExportSetupDataDefinition(m_dbDatabase, m_strAscentLocalPath & m_strExportSetupSchema)
        End If

        ' Use the cache specific to this batch
        RuntimeSession.DbXmlConverter.ExportDataDefinitionFile = m_strAscentLocalPath & m_strExportRuntimeSchema
        RuntimeSession.DbXmlConverter.BatchCache = m_oStats
        RuntimeSession.DbXmlConverter.ExportRuntimeBatchOnlyToXml(m_dbDatabase, strXMLRuntimeFileName, PubBatchDefID, BatchId)

        If strXMLSetupFileName <> "" Then
            RuntimeSession.DbXmlConverter.ExportDataDefinitionFile = m_strAscentLocalPath & m_strExportSetupSchema
            RuntimeSession.DbXmlConverter.ExportSetupToXml(m_dbDatabase, strXMLSetupFileName, PubBatchDefID, BatchId)
        End If
    End Sub

    ' Method to import an xml file of runtime data
    ' and not a setup data file.  Due to limitations
    ' in the previous SDK version it was the standard
    ' to not write a setup xml file.
    ' The setup data should be imported directly from the
    ' database using the DBXmlCopy class.
    Public Sub XMLImport(ByVal strXMLRuntimeFileName As String) Implements IBatch.XMLImport
        Dim oDocids As KdoRecordset
        Dim oBatchField As KdoRecordset
        Dim oConvertCommand As KdoCommand
        Dim strDocids As String
        Dim strIndexFieldId As String
        Dim strFolderIds As String
        Dim strParamBatchId As String

        ' The import and the licensing run in one transaction, so a licensing failure rolls back
        ' the imported data.
        Try
            '  Check that a batch is open
            checkBatchIsOpen()

            ' Clear batchstats object
            ClearBatchStatistics()

            ' Activate the database and bring it into a transaction
            m_dbDatabase.BeginTransaction()

            ' Use the cache specific to this batch
            RuntimeSession.DbXmlConverter.BatchCache = m_oStats
            RuntimeSession.DbXmlConverter.ImportRuntimeFromXml(m_dbDatabase, strXMLRuntimeFileName, PubBatchDefID, BatchId)

            '  Have the batch been licensed completely
            LicensePages()

            ' Commit the transaction
            m_dbDatabase.CommitTransaction()

            ' Everything from here on runs after the commit above, outside that transaction. The
            ' Catch rollback only runs when a transaction is still open.
            oConvertCommand = m_dbDatabase.GetNewCommand("#", CommandType.cmdTypeSQL)
            Using New CaptureDataObjects.KcCommand(oConvertCommand)

                ' For each document in this batch, finds the index fields that its document class
                ' defines but that have no BatchField row yet.
                strParamBatchId = m_dbDatabase.FormatCommandValue(absTableBatchDocument, "BatchID", BatchId, oConvertCommand)

                ' Set the command to add the missing document fields
                oConvertCommand.Command = "SELECT BatchDocument.DocID, IndexField.IndexFieldID FROM ((BatchDocument INNER JOIN FormDef ON BatchDocument.FormDefID = FormDef.FormDefID) INNER JOIN DocumentDef ON FormDef.DocDefID = DocumentDef.DocDefID) INNER JOIN IndexField ON IndexField.DocDefID = DocumentDef.DocDefID WHERE BatchDocument.BatchID=" & strParamBatchId & " AND IndexField.IndexFieldID NOT IN(SELECT IndexFieldID FROM BatchField INNER JOIN BatchDocument ON BatchField.DocID = BatchDocument.DocID WHERE BatchField.BatchID=" & strParamBatchId & ")"

                oDocids = m_dbDatabase.OpenCommandRecordset(oConvertCommand)
            End Using ' cause the command to be released
            ' A single insert recordset receives the missing rows for both documents and folders.
            ' A document row gets only DocID set, a folder row only FolderID.
            oBatchField = m_dbDatabase.OpenTableForInsert("BatchField")
            Using (New CaptureDataObjects.KcRecordset(oBatchField))
                Using (New CaptureDataObjects.KcRecordset(oDocids))
                    ' Add the missing fields for each document
                    While Not oDocids.EOF
                        strDocids = oDocids.FieldValueString("DocID")
                        strIndexFieldId = oDocids.FieldValueString("IndexFieldID")
                        oBatchField.AddNew()
                        oBatchField.FieldValue("DocID") = strDocids
                        oBatchField.FieldValue("IndexFieldID") = strIndexFieldId
                        oBatchField.Update()
                        oDocids.MoveNext()
                    End While
                End Using  ' cause the recordset to be released

                ' get a new command to open the recordset to free up the oConvertCommand
                oConvertCommand = m_dbDatabase.GetNewCommand("#", CommandType.cmdTypeSQL)
                Using (New CaptureDataObjects.KcCommand(oConvertCommand))
                    ' Add Folders
                    oConvertCommand.Command = "SELECT BatchFolder.FolderID, IndexField.IndexFieldID FROM BatchFolder, IndexField WHERE BatchFolder.FolderDefID = IndexField.FolderDefID AND   " & _
                       "BatchFolder.BatchID=" & BatchId & " AND IndexField.IndexFieldID NOT IN (SELECT IndexFieldID FROM BatchField INNER JOIN BatchFolder ON BatchField.FolderID = BatchFolder.FolderID " & _
                       "WHERE BatchField.BatchID=" & BatchId & ")"
                    ' Same as above, for folder index fields that have no BatchField row for this
                    ' batch.
                    oDocids = m_dbDatabase.OpenCommandRecordset(oConvertCommand)
                    Using (New CaptureDataObjects.KcRecordset(oDocids))
                        While Not oDocids.EOF
                            strFolderIds = oDocids.FieldValueString("FolderID")
                            strIndexFieldId = oDocids.FieldValueString("IndexFieldID")
                            oBatchField.AddNew()
                            oBatchField.FieldValue("FolderID") = strFolderIds
                            oBatchField.FieldValue("IndexFieldID") = strIndexFieldId
                            oBatchField.Update()
                            oDocids.MoveNext()
                        End While
                    End Using  ' cause the recordset to be released
                End Using ' cause the command to be released
            End Using  ' cause the recordset to be released

            ' Write batch transaction info from database cache
            UpdateBatchStatistics()

            ' Statistics and licensing are flushed only after the BatchField rows have been added.
            If Not m_oACDataConnection Is Nothing Then
                m_oACDataConnection.FlushLicensing()
            End If

        Catch excexcption As Exception
            If m_dbDatabase.IsInTransaction Then
                m_dbDatabase.RollbackTransaction()
            End If
            Throw
        End Try
    End Sub

    ' Method to import an xml file of runtime documents
    ' The setup Data will not be imported at this time
    Public Sub XMLImportDocuments(ByVal strXMLRuntimeFileName As String, Optional ByVal nFirstDoc As Integer = -1, Optional ByVal nLastDoc As Integer = -1) Implements IBatch.XMLImportDocuments
        Try
            ' Same range rules as XMLExportDocuments, checked before the open check.
            If nFirstDoc < -1 Or (nFirstDoc > DocumentCount) OrElse (nFirstDoc > 0 And nLastDoc > DocumentCount) Then
                Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
            End If

            checkBatchIsOpen()
            ' Defaults: nLastDoc = -1 means up to the last document. nFirstDoc = -1 means the
            ' whole batch and overrides nLastDoc, so with 5 documents (-1, 3) imports 1 to 5.
            If (nLastDoc = -1) Then
                nLastDoc = DocumentCount
            End If
            If (nFirstDoc = -1) Then
                nFirstDoc = 1
                nLastDoc = DocumentCount
            End If

            ' Activate the database and bring it into a transaction
            m_dbDatabase.BeginTransaction()

            ' Use the cache specific to this batch
            RuntimeSession.DbXmlConverter.BatchCache = m_oStats
            RuntimeSession.DbXmlConverter.ImportRuntimeDocsFromXml(m_dbDatabase, strXMLRuntimeFileName, PubBatchDefID, BatchId, nFirstDoc, nLastDoc)

            '  Have the batch been licensed completely
            LicensePages()

            ' Commit the transaction
            m_dbDatabase.CommitTransaction()
            If Not m_oACDataConnection Is Nothing Then
                m_oACDataConnection.FlushLicensing()
            End If
        Catch excexcption As Exception
            If m_dbDatabase.IsInTransaction Then
                m_dbDatabase.RollbackTransaction()
            End If
            Throw
        End Try
    End Sub

    ' Method to import an xml file of runtime batch data
    ' The setup Data will not be imported at this time
    Public Sub XMLImportBatchOnly(ByVal strXMLRuntimeFileName As String) Implements IBatch.XMLImportBatchOnly
        Try
            checkBatchIsOpen()

            ' Activate the database and bring it into a transaction
            m_dbDatabase.BeginTransaction()

            ' Use the cache specific to this batch
            RuntimeSession.DbXmlConverter.BatchCache = m_oStats
            ' Same transaction scope as XMLImport: import and licensing together. No BatchField
            ' rows are added afterwards.
            RuntimeSession.DbXmlConverter.ImportRuntimeBatchOnlyFromXml(m_dbDatabase, strXMLRuntimeFileName, PubBatchDefID, BatchId)

            '  Have the batch been licensed completely
            LicensePages()

            ' Commit the transaction
            m_dbDatabase.CommitTransaction()
            If Not m_oACDataConnection Is Nothing Then
                m_oACDataConnection.FlushLicensing()
            End If
        Catch excexcption As Exception
            If m_dbDatabase.IsInTransaction Then
                m_dbDatabase.RollbackTransaction()
            End If
            Throw
        End Try
    End Sub

    ' Generate document unique identifier
    Public Function GenerateDocumentUniqueID() As Short Implements IBatch.GenerateDocumentUniqueID
        ' Always throws. Callers get IDs from GenerateDocumentUniqueID2.
        Throw New SDK.CustomModule.InvalidOperationException(My.Resources.ResourceManager.GetString("str" + CStr(KfxDbError.KfxDbNotSupported)), KfxDbError.KfxDbNotSupported)
    End Function

    ' Generate document unique identifier
    Public Function GenerateDocumentUniqueID2() As Integer Implements IBatch.GenerateDocumentUniqueID2
        ' The session's ID is narrowed with CInt, which throws if it does not fit in an Integer.
        GenerateDocumentUniqueID2 = CInt(RuntimeSession.GenerateUniqueDocID())
    End Function

    ' Check the batch's validity
    Public Function ValidityCheck(Optional ByRef oErrorCollection As Collections.Hashtable = Nothing, Optional ByRef oWarningCollection As Collections.Hashtable = Nothing) As Boolean Implements IBatch.ValidityCheck
        Dim oPubCheck As PublishCheck
        Dim oBatchDef As AbsBatchDef
        Dim nBatchDefCode As Integer
        '  Is there a batch open
        checkBatchIsOpen()

        '  We want to check the runtime db, but the batchdefid is inefficient since we might fetch
        '  the batch def from disk. Instead we will check the setupdb. This is ok, as the only think
        '  validity checking checks is that the index regions & data defined in the batchclass
        '  are actually on disk.
        oBatchDef = m_oBatch.BatchDef
        Using (New ComDisposer(oBatchDef))
            nBatchDefCode = oBatchDef.BatchDefID
        End Using
        oBatchDef = Nothing

        '  Create a PublishCheck object
        oPubCheck = New PublishCheck
        ' Caller collections are passed in, and copied back only when the caller supplied a
        ' non-Nothing collection.
        oPubCheck.ErrorCollection = oErrorCollection
        oPubCheck.WarningCollection = oWarningCollection
        '  Do the checks
        oPubCheck.Check(m_dbDatabase, nBatchDefCode)

        ' If returning a collection set the warning or error collections
        If Not oErrorCollection Is Nothing Then
            oErrorCollection = oPubCheck.ErrorCollection
        End If
        ' If returning a collection set the warning or error collections
        If Not oWarningCollection Is Nothing Then
            oWarningCollection = oPubCheck.WarningCollection
        End If
        ' set return value
        ValidityCheck = ((oPubCheck.ErrorCollection Is Nothing) OrElse (oPubCheck.ErrorCollection.Count = 0))
    End Function

    ''' <summary>
    ''' Requires m_oBatchInfo. The values cached at open are not refreshed.
    ''' </summary>
    Public Sub Refresh() Implements IBatch.Refresh
        m_oBatchInfo.Refresh()
    End Sub

    ''' <summary>
    ''' Order: open children are checked first, then the batch database is released, then DelBatch
    ''' runs, then ClearBatchLocked.
    ''' </summary>
    Public Sub BatchDelete() Implements IBatch.BatchDelete
        '  Check that all child batches have been processed & closed.
        CheckForOpenChildBatch(False)

        '  Check that a batch is open
        checkBatchIsOpen()

        ' Release the batch database
        Utility.ReleaseComObject(m_dbDatabase)
        m_dbDatabase = Nothing
        ' Delete the batch
        RuntimeSession.OpsSession.DelBatch(m_oBatch, 64, 0, "")

        '  Set member variables to default
        ClearBatchLocked()
    End Sub

    ' Support function to get the file part of the imagepath
    Private Function getImageFile(ByVal nImageID As Integer) As String
        ' get folder
        Const nImageNameSlop As Short = 200
        Dim strImageFolder As String

        ' Images are grouped into folders named after the next multiple of 200 above the ID.
        ' Example: 450 + 200 - 50 = 600, and 399 + 200 - 199 = 400, so IDs 400 to 599 share folder
        ' 600.
        strImageFolder = CStr(nImageID + nImageNameSlop - (nImageID Mod nImageNameSlop))

        '  Return the image path
        Return ImageDir & "\" & strImageFolder & "\" & nImageID

    End Function

    ' Check that a batch is open
    Friend Function checkBatchIsOpen(Optional ByVal bThrowException As Boolean = True) As Boolean
        ' With bThrowException False, this returns False instead of throwing when no batch is
        ' open.
        If m_oBatch Is Nothing Then
            If bThrowException Then
                Throw New SDK.CustomModule.InvalidOperationException(My.Resources.ResourceManager.GetString("str" + CStr(KfxDbError.KfxDbAlreadyLoggedOut)), KfxDbError.KfxDbAlreadyLoggedOut)
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    '  Return the current image dir.  No batch must be active.
    Private Function getImageDir() As String
        '  Is there a batch open
        checkBatchIsOpen()
        ' Throws when no batch is open, and otherwise returns the image dir cached by
        ' batchOpenHelper.
        Return m_strImageDir
    End Function

    Friend Function Convert2HexStr(ByVal nID As Integer) As String
        ' Zero-padded to 8 hex digits. Example: 255 gives 000000FF.
        Return Right("00000000" & Hex(nID), 8)
    End Function

#Region "Batch Statistics Methods"
    'Clear the batch statistics cache
    Private Sub ClearBatchStatistics()
        '  Initialize the batch stats object and set up the converter to use it.
        m_oStats = New BatchStatCache
        ' The shared converter is pointed at the new cache so that later imports and exports count
        ' into it.
        RuntimeSession.DbXmlConverter.BatchCache = m_oStats
    End Sub

    ' Write the batch statistics to the database
    Private Sub UpdateBatchStatistics()
        Dim oFormDef As AbsFormDef
        Dim nFormTypeID As Integer

        ' Nothing only before the first open, because batchOpenHelper always creates a cache.
        If Me.m_oStats Is Nothing Then  ' No Stats were kept on this batch
            Exit Sub
        End If

        '  Write batch level statistics
        '  No amount is not written to the database
        If Me.m_oStats.GetFormTypesChanged <> 0 Then
            ' Only non-zero counters are written, here and for each form type below.
            Me.m_oBatch.AddFormTypesChanged(Me.m_oStats.GetFormTypesChanged)
        End If
        If Me.m_oStats.GetPagesDeleted <> 0 Then
            Me.m_oBatch.AddPagesDeleted(Me.m_oStats.GetPagesDeleted)
        End If
        If Me.m_oStats.GetPagesScanned <> 0 Then
            Me.m_oBatch.AddPagesScanned(Me.m_oStats.GetPagesScanned)
        End If
        If Me.m_oStats.GetDocumentsCreated <> 0 Then
            Me.m_oBatch.AddDocumentsCreated(Me.m_oStats.GetDocumentsCreated)
        End If
        If Me.m_oStats.GetDocumentsDeleted <> 0 Then
            Me.m_oBatch.AddDocumentsDeleted(Me.m_oStats.GetDocumentsDeleted)
        End If
        If Me.m_oStats.GetPagesReplaced <> 0 Then
            Me.m_oBatch.AddPagesReplaced(Me.m_oStats.GetPagesReplaced)
        End If
        If Me.m_oStats.GetCompletedLoosePages <> 0 Then
            Me.m_oBatch.AddCompletedLoosePages(Me.m_oStats.GetCompletedLoosePages)
        End If

        ' - Add loose page keystrokes
        ' This call should only occur after the document class has been resolved.
        ' Since all batches are B-type batches, we must assume this happened in
        ' the BatchOpen function.
        AddLoosePageKeystrokes(m_oStats, FormTypeStatCache.KeystrokeTypes.lektMANUAL)
        AddLoosePageKeystrokes(m_oStats, FormTypeStatCache.KeystrokeTypes.lektOCR_REPAIR)
        AddLoosePageKeystrokes(m_oStats, FormTypeStatCache.KeystrokeTypes.lektICR_REPAIR)
        AddLoosePageKeystrokes(m_oStats, FormTypeStatCache.KeystrokeTypes.lektBC_REPAIR)
        AddLoosePageKeystrokes(m_oStats, FormTypeStatCache.KeystrokeTypes.lektOMR_REPAIR)

        '.   write form level statistics
        For Each oFormDef In m_oBatch.BatchDef.GetFormDefColl(SEARCHTYPE.SearchTypeFromClass, TYPECOLLECT.TypeCollectAll)
            Using (New ComDisposer(oFormDef))
                nFormTypeID = oFormDef.FormDefID

                If m_oStats.GetCompletedDocs(nFormTypeID) <> 0 Then
                    m_oBatch.AddCompletedDocs(nFormTypeID, m_oStats.GetCompletedDocs(nFormTypeID))
                End If
                If m_oStats.GetCompletedPages(nFormTypeID) <> 0 Then
                    m_oBatch.AddCompletedPages(nFormTypeID, m_oStats.GetCompletedPages(nFormTypeID))
                End If

                AddFormTypeKeystrokes(m_oStats, nFormTypeID, FormTypeStatCache.KeystrokeTypes.lektMANUAL)
                AddFormTypeKeystrokes(m_oStats, nFormTypeID, FormTypeStatCache.KeystrokeTypes.lektOCR_REPAIR)
                AddFormTypeKeystrokes(m_oStats, nFormTypeID, FormTypeStatCache.KeystrokeTypes.lektICR_REPAIR)
                AddFormTypeKeystrokes(m_oStats, nFormTypeID, FormTypeStatCache.KeystrokeTypes.lektBC_REPAIR)
                AddFormTypeKeystrokes(m_oStats, nFormTypeID, FormTypeStatCache.KeystrokeTypes.lektOMR_REPAIR)
            End Using
        Next

        '  Clear the stats object
        ClearBatchStatistics()
    End Sub

    Private Sub AddLoosePageKeystrokes(ByRef oStats As BatchStatCache, ByRef kt As FormTypeStatCache.KeystrokeTypes)
        If oStats.GetLoosePageKeystrokes(kt) <> 0 Then
            m_oBatch.AddLoosePageKeystrokes(kt, oStats.GetLoosePageKeystrokes(kt))
        End If
    End Sub
    Private Sub AddFormTypeKeystrokes(ByRef oStats As BatchStatCache, ByVal nFormTypeID As Integer, ByRef kt As FormTypeStatCache.KeystrokeTypes)
        If oStats.GetFormTypeKeystrokes(nFormTypeID, kt) <> 0 Then
            m_oBatch.AddFormTypeKeystrokes(nFormTypeID, kt, oStats.GetFormTypeKeystrokes(nFormTypeID, kt))
        End If
    End Sub

    ''' <summary>
    ''' FileInfo.Exists is False for a directory with that name, and also when the file is missing.
    ''' </summary>
    Private Function DoesFileExist(ByVal strFilename As String) As Boolean
        Dim fiResults As FileInfo

        fiResults = New FileInfo(strFilename)
        Return fiResults.Exists
    End Function
#End Region

    ' Extract the ACDataElement Setup root so it can be manipulated
    Function ExtractSetupACDataElement(ByVal nHints As Integer) As Galtarix.Capture.SDK.Data.IACDataElement Implements IBatch.ExtractSetupACDataElement
        ' Created once and reused until FreeManagedResources. It uses the session setup database
        ' and the converter's current statistics cache.
        If m_oSetupDataConnection Is Nothing Then
            m_oSetupDataConnection = New ACDataConnection

            With RuntimeSession
                Dim oDBXmlConverter As DBXmlConverter
                oDBXmlConverter = .DbXmlConverter
                '  Make m_oSetupDataConnection as current as possible with the setup database
                m_oSetupDataConnection.Init2(.SetupDatabase, oDBXmlConverter.BatchCache, m_nPubBatchDefID, m_nBatchId,,)
            End With
        End If

        Return m_oSetupDataConnection.GetRootNode(absAscentCaptureSetupRoot, nHints, False)
    End Function

    ' Extract the ACDataElement Runtime root so it can be manipulated
    Function ExtractRuntimeACDataElement(ByVal nHints As Integer) As Galtarix.Capture.SDK.Data.IACDataElement Implements IBatch.ExtractRuntimeACDataElement
        ' Created once per lock and bound to this batch database, the statistics cache and the
        ' reporting edit session at that moment.
        If m_oACDataConnection Is Nothing Then
            m_oACDataConnection = New ACDataConnection

            '  Make m_oACDataConnection as current as possible with m_dbDatabase
            m_oACDataConnection.Init2(m_dbDatabase, m_oStats, m_nPubBatchDefID, m_nBatchId,, m_oBatch.ReportingEditSession)
        End If
        Return m_oACDataConnection.GetRootNode(absAscentCaptureRuntimeRoot, nHints, False)
    End Function

#Region "License Pages Related Functions"
    ' Licenses any pages that have not yet been licensed
    Private Sub LicensePages()
        ' Do not execute if scanning is in process because this license has already been set up correctly
        If Me.RuntimeSession.ScanEnabled Then
            Exit Sub
        End If

        ' Get the last license counts in order to compare them with the current license counts
        ' to get the 'licesingDiff' - the number of pages that need to be licensed
        Dim nNumImagePages As Integer = GetPageCount(KfxPageType.KfxPageTypeImage)
        Dim nNumEDocPages As Integer = GetPageCount(KfxPageType.KfxPageTypeEDoc)

        ' Check to see if all imaging pages have been licensed for the batch
        ' "Licencing diff" is the number of pages that need to be licensed
        ' If we are using a volume license with "EDoc License Roll Over",
        ' the nEDocDiff is the number of pages that need to be licenses as EDoc pages
        Dim nImageDiff As Integer = nNumImagePages - m_nImageFilePages
        Dim nEDocDiff As Integer = nNumEDocPages - m_nEDocPages
        ' nImageDiff and nEDocDiff need to be adjusted to take into account that nonEDoc pages might be converted
        ' to EDoc pages
        ' so that they could be licensed as a type not requested
        If (nImageDiff <= 0 And nEDocDiff <= 0) Then
            Exit Sub  '  No need to license the batch since it has been entirely licensed
        End If
        ' If the # of images which have been converted to EDoc on an OCR Module send back is greater than
        ' the number of all new pages nImageDiff becomes negative and "adds" more EDoc pages to
        ' be processed.
        If (nImageDiff < 0) Then
            ' Continuing the example: nEDocDiff becomes 3 + (-2) = 1 and nImageDiff becomes 0.
            nEDocDiff += nImageDiff
            nImageDiff = 0
        End If

        ' Create the ACLicClnt.Connection object
        If m_oLicenseConnection Is Nothing Then
            m_oLicenseConnection = New ACLicClnt.LicClientConnection
            ' Passing an empty string for a license group name because AC does not have groups.
            m_oLicenseConnection.InitWithName(String.Empty)
        End If

        ' Obtain a scanning limit if we have not done so yet, but  need one.
        If Not m_bHasScanLicense Then
            Dim nNewChallenge As Integer
            ' Request a feature lic for basic scanning
            nNewChallenge = CInt(Rnd() * 90000 + 1)
            m_oLicenseConnection.RequestFeatureLicense(ACLicClnt.FeatureLicenseTypes.LIC_RUNTIME_SOLUTION, nNewChallenge)
            m_bHasScanLicense = True
        End If

        ' Get an allowance to license runtime pages from pool
        Dim nImageVolumeLicenseAvail As Integer
        Dim nEDocVolumeLicenseAvail As Integer
        ' Called with a page count of 0. The return value is used below as the available count,
        ' and -1 means the pool is unavailable.
        nImageVolumeLicenseAvail = m_oLicenseConnection.UseVolumeLicense(ACLicClnt.LogicalLicTypes.LIC_PRODUCT_PAGE_VOLUME, 0, Nothing)
        nEDocVolumeLicenseAvail = m_oLicenseConnection.UseVolumeLicense(ACLicClnt.LogicalLicTypes.LIC_PRODUCT_EDOC_VOLUME, 0, Nothing)

        ' Set to 0 pages available if the license group is unavailable
        If nImageVolumeLicenseAvail = -1 Then nImageVolumeLicenseAvail = 0
        If nEDocVolumeLicenseAvail = -1 Then nEDocVolumeLicenseAvail = 0

        Dim nEDocPoolAvail As Integer
        Dim nNonEDocPoolAvail As Integer
        Dim nEdocPagesRollOver As Integer

        ' If No new pages are licensed don't check license avail
        ' If there are new pages check to see if there is an available license
        If (nImageDiff > 0 And nImageVolumeLicenseAvail <= 0) Or _
                (nEDocDiff > 0 And nImageVolumeLicenseAvail + nEDocVolumeLicenseAvail <= 0) Then
            Throw New LicensingException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbNoVolume)), KfxDbError.KfxDbNoVolume)
        End If
        ' If we need more licensing AND the license value "nVolumeLicenseAvail"
        ' that was returned on our latest request is way less than
        ' the needed amount
        ' then send the client back an out of license error.
        ' Note that if the License server crashes you may still get licensed
        ' because the License client will give out "offline" licenses for up
        ' to eight hours.
        If (nImageVolumeLicenseAvail + m_nMaxVolumeSlop < nImageDiff) Or _
                ((nImageVolumeLicenseAvail + nEDocVolumeLicenseAvail + m_nMaxVolumeSlop) < nImageDiff + nEDocDiff) Then
            Throw New LicensingException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbNoVolume)), KfxDbError.KfxDbNoVolume)
        End If
        ' If we need an eDoc license wait until the right
        ' time to request the right amount
        If nEDocDiff > 0 Then
            ' The eDoc pages are consumed before the image pages below.
            m_oLicenseConnection.UseVolumeLicenseWithRollover(ACLicClnt.LogicalLicTypes.LIC_PRODUCT_EDOC_VOLUME, nEDocDiff, nEDocPoolAvail, nEdocPagesRollOver, Nothing)
            If nEDocPoolAvail <> -1 And nEDocPoolAvail <> 100 Then  ' 100= Use product.  -1=unable to access license pool.
                Throw New LicensingException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbNoVolume)), KfxDbError.KfxDbNoVolume)
            Else
                If nEdocPagesRollOver >= 0 Then
                    nImageVolumeLicenseAvail = nEdocPagesRollOver
                End If
            End If
        End If
        ' If we need to license regular image pages do that now.
        If nImageDiff > 0 Then
            ' Image pages are consumed only after the eDoc request succeeded.
            m_oLicenseConnection.UseVolumeLicense(ACLicClnt.LogicalLicTypes.LIC_PRODUCT_PAGE_VOLUME, nImageDiff, Nothing)
        End If

        m_nImageFilePages = (nNumImagePages + nImageDiff)
        m_nEDocPages = (nNumEDocPages + nEDocDiff)
    End Sub

    ' Give back the response of the request. The parms match the Sproc names and output parms
    Private Function GetExpectedResponse(ByVal nChallenge As Integer, ByVal nLicenseID As Integer) As Integer
        Dim nKey As Integer

        nKey = (nChallenge + nLicenseID)
        Return CInt(((nKey * (nKey Mod 41)) - (nKey Mod 931)) / (((nKey Mod 97) * (nKey Mod 7)) + 1))
    End Function

    ' Get the count of image or eDoc pages in the batch
    Private Function GetPageCount(ByVal enumType As KfxPageType) As Integer
        Dim oCommand As KdoCommand
        Dim nCount As Integer
        Dim strFilterCondition As String = ""
        ' Set the filter for the page type
        Select Case enumType
            ' Image pages are rows with an empty or NULL Extension. eDoc pages are rows with a
            ' non-empty Extension. Any other enum value throws.
            Case KfxPageType.KfxPageTypeImage
                strFilterCondition = " AND (Extension='' OR extension IS NULL)"
            Case KfxPageType.KfxPageTypeEDoc
                strFilterCondition = " AND LEN(Extension)>0"
            Case Else
                Throw New SDK.CustomModule.InvalidOperationException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
        End Select

        nCount = 0
        ' Get a new command object
        oCommand = m_dbDatabase.GetNewCommand("#", CommandType.cmdTypeSQL)
        Using New CaptureDataObjects.KcCommand(oCommand)
            oCommand.Command = "SELECT COUNT(*) FROM BatchPage WHERE BatchID=" & _
                m_dbDatabase.FormatCommandValue(absTableBatchPage, "BatchID", BatchId, oCommand) & _
                strFilterCondition
            Dim oResultSet As KdoRecordset = m_dbDatabase.OpenCommandRecordset(oCommand)
            '  Set the output parameters accordingly
            Using (New CaptureDataObjects.KcRecordset(oResultSet))
                ' COUNT(*) returns exactly one row, so the first field of the current row is read.
                nCount = CInt(oResultSet.FieldValue(0))
            End Using
        End Using

        Return nCount
    End Function

#End Region

#Region "CreateChildBatch"
    'check that current batch can have child batches
    Private Sub CheckCanCreateChildBatch()
        Dim oDocument As AbsDocument
        Dim oDocColl As AbsDocumentColl

        'Only top batches.
        If IsSpawnedChildBatch Then
            ' Children may only be spawned from a top-level batch.
            Throw New SDK.CustomModule.InvalidOperationException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbCannotCreateChildFromChildBatch)), KfxDbError.KfxDbCannotCreateChildFromChildBatch)
        End If

        ' Is there a batch open?
        checkBatchIsOpen()

        ' A batch with any batch totals, or with any document that has partial releases, cannot
        ' spawn a child.
        If 0 < m_oBatch.GetBatchTotalColl(SEARCHTYPE.SearchTypeFromClass, TYPECOLLECT.TypeCollectAll).Count Then
            Throw New CannotCreateChildFromCurrentBatchException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbCannotCreateChildWhenThereIsBatchTotal)), KfxDbError.KfxDbCannotCreateChildWhenThereIsBatchTotal)
        End If

        oDocColl = m_oBatch.GetDocumentColl(SEARCHTYPE.SearchTypeFromClass, TYPECOLLECT.TypeCollectAll)
        Using New ComDisposer(oDocColl)
            For Each oDocument In oDocColl
                Using New ComDisposer(oDocument)
                    If 0 < oDocument.GetPartialReleaseColl(SEARCHTYPE.SearchTypeFromClass, TYPECOLLECT.TypeCollectAll).Count Then
                        Throw New CannotCreateChildFromCurrentBatchException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbCannotCreateChildFromPartialReleasedBatch)), KfxDbError.KfxDbCannotCreateChildFromPartialReleasedBatch)
                    End If
                End Using
            Next
        End Using
    End Sub

    Public Function ChildBatchCreate(Optional ByVal strBatchName As String = "") As IBatch Implements IBatch.ChildBatchCreate
        Return ChildBatchCreateWithBatchClassInternal(m_oBatch.BatchDef, strBatchName)
    End Function

    Public Function ChildBatchCreate2(Optional ByVal strBatchName As String = "", Optional ByVal strGUID As String = Nothing) As IBatch Implements IBatch.ChildBatchCreate2
        ' The GUID is validated before any child batch work starts.
        Utility.ValidateGuid(strGUID)
        Return ChildBatchCreateWithBatchClassInternal(m_oBatch.BatchDef, strBatchName, strGUID)
    End Function

    Public Function ChildBatchCreateWithBatchClass(ByVal strBatchClassName As String, Optional ByVal strBatchName As String = "") As IBatch Implements IBatch.ChildBatchCreateWithBatchClass
        Dim oBatchClass As AbsBatchDef
        Dim oPublishedBatchDefs As AbsPublishedBatchDefs
        ' Both COM objects are released only after the child has been created, because the create
        ' call uses oBatchClass.
        oPublishedBatchDefs = m_oRuntimeSession.OpsSession.GetPublishedBatchDefs(True)
        oBatchClass = oPublishedBatchDefs.GetPublishedBatchDef(strBatchClassName)
        ChildBatchCreateWithBatchClass = ChildBatchCreateWithBatchClassInternal(oBatchClass, strBatchName)
        If Not oBatchClass Is Nothing Then
            If Marshal.IsComObject(oBatchClass) Then Marshal.ReleaseComObject(oBatchClass)
            oBatchClass = Nothing
        End If
        If Not oPublishedBatchDefs Is Nothing Then
            If Marshal.IsComObject(oPublishedBatchDefs) Then Marshal.ReleaseComObject(oPublishedBatchDefs)
            oPublishedBatchDefs = Nothing
        End If
    End Function

    Public Function ChildBatchCreateWithBatchClass2(ByVal strBatchClassName As String, Optional ByVal strBatchName As String = "", Optional ByVal strGUID As String = Nothing) As IBatch Implements IBatch.ChildBatchCreateWithBatchClass2
        Utility.ValidateGuid(strGUID)
        Dim oBatchClass As AbsBatchDef
        Dim oPublishedBatchDefs As AbsPublishedBatchDefs
        oPublishedBatchDefs = m_oRuntimeSession.OpsSession.GetPublishedBatchDefs(True)
        oBatchClass = oPublishedBatchDefs.GetPublishedBatchDef(strBatchClassName)
        ChildBatchCreateWithBatchClass2 = ChildBatchCreateWithBatchClassInternal(oBatchClass, strBatchName, strGUID)
        If Not oBatchClass Is Nothing Then
            If Marshal.IsComObject(oBatchClass) Then Marshal.ReleaseComObject(oBatchClass)
            oBatchClass = Nothing
        End If
        If Not oPublishedBatchDefs Is Nothing Then
            If Marshal.IsComObject(oPublishedBatchDefs) Then Marshal.ReleaseComObject(oPublishedBatchDefs)
            oPublishedBatchDefs = Nothing
        End If
    End Function

    ' Create a child batch in the database
    Private Function ChildBatchCreateWithBatchClassInternal(ByVal oBatchClass As AbsBatchDef, Optional ByVal strBatchName As String = "", Optional ByVal strGUID As String = Nothing) As Batch
        ' Verify that we can make a child from the current batch.
        CheckCanCreateChildBatch()
        ' Create the child batch object
        Dim oChildBatch As New Batch
        ' Both properties must be set before CreateChildBatchInternal, which uses RuntimeSession
        ' and locks the child in the session.
        oChildBatch.IsSpawnedChildBatch = True
        oChildBatch.RuntimeSession = m_oRuntimeSession
        ' Pass in the high level batch so the AbsDB library has a context for making the child.
        oChildBatch.CreateChildBatchInternal(m_oBatch, oBatchClass, strBatchName, m_nProcessID, strGUID)
        ' RuntimeSession knows this creation is going to happen and knows what batch to expect.
        ' Therefore, when the runtime session set batchlocked gets called, it will recognize that
        ' it is happening.

        ' If you get here the child batch was created.
        If oChildBatch Is m_oRuntimeSession.ChildBatchLocked Then
            ' If you get here then the runtime session control structures have the same concept as the API: a child batch exists.
            Return oChildBatch
        Else
            ' If you get here then the small amount of book keeping has not been done as expected. Therefore something has gone wrong
            Throw New FailedToCreateChildBatchException(My.Resources.ResourceManager.GetString("str" + CStr(KfxDbError.KfxDbFailedToCreateChildBatch)), KfxDbError.KfxDbFailedToCreateChildBatch)
        End If
    End Function

#End Region

    ' Close the batch with the specified module ID
    Public Sub BatchCloseWithModuleID(ByVal strModuleID As String, ByVal eNewState As KfxDbState) Implements IBatch.BatchCloseWithModuleID
        ' Prepare the batch & database for an operation that normally closes the batch.
        PrepareBatchClose(eNewState, CType(2, KfxDbQueue))
        ' Queued reject events are reported and the cached recordsets are handed to the batch
        ' before CloseBatch. ClearBatchLocked then frees the batch.
        If (Not m_oACDataConnection Is Nothing) AndAlso (Not m_oACDataConnection.CachedRecordSets Is Nothing) Then
            m_oACDataConnection.ReportQueuedRejectEvents()
            m_oBatch.CachedRecordsets = m_oACDataConnection.CachedRecordSets
        End If
        RuntimeSession.OpsSession.CloseBatch(m_oBatch, strModuleID, eNewState)
        ' Reset all that the runtime session is doing: set the batch to free (done in clear) and reset the runtime session locked claims
        ClearBatchLocked()
    End Sub


#Region "Reserved special values"
    Public WriteOnly Property Reserved01() As Integer Implements IBatch.Reserved01
        Set(ByVal value As Integer)
            ' Does nothing when no batch is open. The procedure runs on its own database
            ' connection, not on m_dbDatabase, and that connection is disposed when the Using
            ' ends.
            If Not m_oBatch Is Nothing Then
                Dim oDbConnection As KdoDatabase
                Dim oComm As KdoCommand

                oDbConnection = New KdoDatabaseClass
                Using New CaptureDataObjects.KcDatabase(oDbConnection)
                    oDbConnection.ActivatePassword = absKdoDatabasePassword
                    oDbConnection.Open()
                    ' Assign the command object a recordset using this connection object
                    oComm = oDbConnection.GetNewCommand("procSetReserved01", CommandType.cmdTypeSP)
                    Using New CaptureDataObjects.KcCommand(oComm)
                        ' Add the parameters to the command
                        Using (New CaptureDataObjects.KcParameter(oComm.AddParameter("lExternalBatchID", m_oBatch.ExternalBatchID, 0, ParameterType.kParameterInput)))
                            Using (New CaptureDataObjects.KcParameter(oComm.AddParameter("lReserved01", value, 0, ParameterType.kParameterInput)))
                                ' This is where the stored procedure is actually executed
                                oComm.Execute(False)
                            End Using
                        End Using
                    End Using
                End Using
            End If
        End Set
    End Property

#End Region

#Region "Batch Closing"
    ' Prepare a batch for batchclose.
    Private Sub PrepareBatchClose(ByVal eNewState As KfxDbState, ByVal eQueue As KfxDbQueue)
        '  Check that all child batches have been processed & closed.
        CheckForOpenChildBatch(False)
        ' Complete the work of the ACDataConnection object if it exists
        If Not m_oACDataConnection Is Nothing Then
            m_oACDataConnection.FlushLicensing()
        End If

        ' Perform the statistics updates
        UpdateBatchStatistics()

        ' Check that the state is a valid KFX_STATE bitmask
        Select Case eNewState
            Case KfxDbState.KfxDbBatchSuspended, _
                KfxDbState.KfxDbBatchReady, _
                KfxDbState.KfxDbBatchReserved, _
                KfxDbState.KfxDbBatchCompleted, _
                KfxDbState.KfxDbBatchError, _
                KfxDbState.KfxDbBatchInProgress2
            Case Else
                Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
        End Select

        ' Check that the queue is a valid KFX_QUEUE constant
        Select Case eQueue
            Case KfxDbQueue.KfxDbQueueSame, KfxDbQueue.KfxDbQueueNext, _
            KfxDbQueue.KfxDbQueueForcedException, KfxDbQueue.KfxDbQueueRollback, _
            KfxDbQueue.KfxDbQueueException
            Case Else
                Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CStr(KfxDbError.KfxDbInvalidArgument)), KfxDbError.KfxDbInvalidArgument)
        End Select

        '  Check that a batch is open
        checkBatchIsOpen()
    End Sub
#End Region ' Batch Closing

#Region "Internal Create Child batch"
    Friend Sub CreateChildBatchInternal(ByRef oParentBatch As AbsBatch, ByVal oBatchClass As AbsBatchDef, ByVal strBatchName As String, ByVal nProcessID As Integer, Optional ByVal strGUID As String = Nothing)
        Try
            RuntimeSession.processIdValid(nProcessID)

            ' Mark this batch as locked in the runtime session
            Me.RuntimeSession.SetBatchLocked(Me)

            ' The base batch name in the special format of the  AC child batch naming scheme.
            If Len(strBatchName) < 1 Then
                strBatchName = GetChildBatchName(oParentBatch.Name)
            End If
            m_oBatch = CreateChildBatchWithRetryName(oParentBatch, oBatchClass, strBatchName, nProcessID, strGUID)

            batchOpenHelper()
        Catch
            ClearBatchLocked()
            Throw
        End Try
    End Sub

    ' Function to create a child batch with a unique batch name.
    Private Function CreateChildBatchWithRetryName(ByRef oParentBatch As AbsBatch, ByVal oBatchClass As AbsBatchDef, ByVal strBatchName As String, ByVal nProcessID As Integer, Optional ByVal strGUID As String = Nothing) As AbsBatch
        Const nMaxTries As Integer = 49
        Dim nRetryCount As Integer

        ' Loop while, if the user has the option "Use the current date and time in batch names"
        ' checked on the Runtime tab of the AC Module Setup, batch creation fails with "Y"=PK error
        ' due to creation of two or more batches with identical (down to milliseconds) date/time;
        ' if the option is not checked, such date/times must be adjusted in GetUniqueBatchName
        For nRetryCount = 1 To nMaxTries
            ' Each attempt recomputes a name that is not yet in the database, because another
            ' batch may have taken the previous one.
            strBatchName = GetUniqueBatchName(strBatchName)

            Try
                Return oParentBatch.CreateChildBatch2(oBatchClass, strBatchName, nProcessID, strGUID)
            Catch ex As Exception
                ' Only this specific error number leads to another attempt with a new name. Any
                ' other exception propagates at once.
                If (Err.Number = -2147220734) Then
                    ' If the retry count has exceeded nMaxTries resume the original error handler
                    If nRetryCount > nMaxTries Then
                        Throw
                    End If
                Else
                    Throw
                End If
            End Try
        Next

        ' Make a final call to CreateChildBatch2 which will fail and throw an exception if there is an error
        ' Note, if we hit this line, then the original method should fail with an exception, therefore
        ' the original method will never have the chance to return a value.
        Return oParentBatch.CreateChildBatch2(oBatchClass, strBatchName, nProcessID, strGUID)
    End Function

    Private Function GetChildBatchName(ByVal strParentBatchName As String) As String
        Dim strNewBatchName As String

        ' Assume a parent batch name of "MyBatchInfo". Follow this process for creation of a unique batch name
        ' "MyBatchInfo" -> "MyBatchInfo (07:15:00.123)" -> "MyBatchInfo (07:15:00.123)~1"
        strNewBatchName = strParentBatchName + Format(Now, " (hh:mm:ss.fff)")

        ' This function returns a possible unique name that will be later made unique
        Return strNewBatchName
    End Function

#End Region

    '  Check that no child batches are open
    Private Sub CheckForOpenChildBatch(ByVal bForceClose As Boolean)
        '  Check that a top level batch is open
        If Not Me.IsSpawnedChildBatch Then
            If Not m_oRuntimeSession Is Nothing Then
                ' Throw an exception if any child batches are locked. The rationale is:
                ' 1. error if the user wants to ensure that children have been closed before closing the parent.
                ' 2. force the children to be closed all the parent is forced to be ok with this.
                If Not Me.RuntimeSession.ChildBatchLocked Is Nothing Then
                    If bForceClose Then
                        Me.RuntimeSession.ChildBatchLocked.BatchClose(KfxDbState.KfxDbBatchError, KfxDbQueue.KfxDbQueueRollback, 0, "")
                    Else
                        Throw New SDK.CustomModule.InvalidOperationException(My.Resources.ResourceManager.GetString("str" + CStr(KfxDbError.KfxDbChildBatchStillOpen)), KfxDbError.KfxDbChildBatchStillOpen)
                    End If
                End If
            End If
        End If
    End Sub

#Region "ChildBatchHelperFunctions"
    Private Function GetUniqueBatchName(ByVal strBatchName As String) As String
        Dim nCount As Integer
        Dim strBaseBatchName As String
        Dim strSeededBatchName As String

        nCount = 0

        ' The trimmed name itself is tried first. After that, suffixes are tried in hex: "Name~0"
        ' through "Name~9", "Name~A", and so on up to "Name~F", then "Name~10".
        strSeededBatchName = Trim(strBatchName)
        strBaseBatchName = strSeededBatchName

        Do While DoesBatchNameExist(strBaseBatchName)
            ' Reduce the strBatchName by 5 characters to allow for the "~" and hex, then add the counter in hex
            strBaseBatchName = Left(strSeededBatchName, 123) + "~" + Hex(nCount)
            nCount = nCount + 1
        Loop
        Return strBaseBatchName
    End Function

    Private Function DoesBatchNameExist(ByVal strBatchName As String) As Boolean
        Dim oBatchCountRS As KdoRecordset
        Dim oCommand As KdoCommand
        Dim bBatchExists As Boolean
        Dim oDbConnection As KdoDatabase

        bBatchExists = False
        ' Opens a separate database connection on every call. It is disposed when the Using ends.
        oDbConnection = New KdoDatabaseClass
        Using New CaptureDataObjects.KcDatabase(oDbConnection)
            oDbConnection.ActivatePassword = absKdoDatabasePassword
            oDbConnection.Open()
            ' Assign the command object a recordset using this connection object
            oCommand = oDbConnection.GetNewCommand("procDoesBatchNameExist", CommandType.cmdTypeSP)
            Using New CaptureDataObjects.KcCommand(oCommand)
                ' Add the parameters to the command
                Using New CaptureDataObjects.KcParameter(oCommand.AddParameter("strBatchName", strBatchName, 128, ParameterType.kParameterInput))
                    oBatchCountRS = oCommand.OpenRecordset()  ' This command should only have one row so an open instead of execute works nicely
                    Using (New CaptureDataObjects.KcRecordset(oBatchCountRS))
                        ' Any non-zero BatchCount counts as the name already being taken.
                        bBatchExists = CBool(oBatchCountRS.FieldValueLong("BatchCount"))
                    End Using
                End Using
            End Using
            Return bBatchExists
        End Using
    End Function

#End Region

    ''' <summary>
    ''' Opens the batch, recalls it, and closes it to pending approval. Any exception is rethrown
    ''' unchanged.
    ''' </summary>
    Public Sub BatchRecall() Implements IBatch.BatchRecall
        Try
            '  Open the batch in recall mode
            BatchOpen(15000)

            ' Recall the batch
            m_oBatch.RecallRemoteBatch()

            ' Move the recalled batch to pending approval
            BatchClose(KfxDbState.KfxDbBatchSuspended, KfxDbQueue.KfxDbQueueRollback, 0, "")
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region ' Utility Methods

#Region "IDisposable Support"
    ''' <summary>
    ''' Set once Dispose has run, so later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Try
                    ' Open children are force-closed first. The Finally still closes this batch in
                    ' the error state and clears the lock, even when closing a child throws.
                    CheckForOpenChildBatch(True)
                Finally
                    If m_oBatch IsNot Nothing Then
                        BatchClose(KfxDbState.KfxDbBatchError, KfxDbQueue.KfxDbQueueRollback, 0, "")
                    End If
                    'Clear the batch and database objects to release all references.
                    ClearBatchLocked()
                End Try
            End If

            ' Runs for both values of disposing.
            FreeUnmanagedResources()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Private enumerated types"
    ''' <summary>
    ''' Only these two values are accepted by GetPageCount.
    ''' </summary>
    Private Enum KfxPageType
        KfxPageTypeImage = 1
        KfxPageTypeEDoc = 2
    End Enum
#End Region
End Class
#End Region ' Batch class
