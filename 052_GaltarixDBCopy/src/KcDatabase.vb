' Wraps a database object behind the same database interface it exposes. Each member passes its
' arguments and result unchanged to one held instance, and the class keeps no state of its own
' beyond that reference and a disposal flag. A caller builds it around an existing object, uses it
' exactly like that object, then disposes it to drop the reference and, for a COM object, release
' it. GetNewKcCommand is the one member beyond the interface: it asks the held object for a
' command and returns it inside a KcCommand wrapper.
Option Compare Text
Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
''' Because it implements the interface it wraps, a KcDatabase can stand wherever that interface is
''' expected, including as the inner object of another KcDatabase. All behaviour, errors and side
''' effects of a forwarded call come from the held object.
''' </summary>
Public Class KcDatabase
    Implements Galtarix.IKdoLib.IKdoDatabase
    Implements IDisposable

    ''' <summary>
    ''' Set by Dispose(Boolean), so that repeated Dispose calls release the held reference at most
    ''' once.
    ''' </summary>
    Private m_bDisposed As Boolean = False

    ''' <summary>
    ''' Every forwarding member dereferences this field without a check. It is assigned only by the
    ''' constructors and set to Nothing by Dispose, so any member called after Dispose, or on a
    ''' wrapper built around Nothing, raises NullReferenceException.
    ''' </summary>
    Private m_oKdoDatabase As Galtarix.IKdoLib.IKdoDatabase

    Private disposedValue As Boolean


#Region "IDisposable"
    ''' <summary>Clean up any resources being used.</summary>
    ''' <param name="disposing">Is true if managed as well as unmanaged resources should be disposed.</param>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The guard turns a second Dispose into a no-op; the first pass has already cleared the
        ' field, so there is nothing left to release.
        If Not m_bDisposed Then
            If disposing Then
                ' No managed resources to release
            End If

            ' The release runs whether disposing is True or False, so both dispose paths let go of
            ' the held object. A wrapper constructed with Nothing reaches this test and skips the
            ' release entirely.
            If Not IsNothing(m_oKdoDatabase) Then
                ' IsComObject separates a runtime-callable wrapper from a managed implementation
                ' of the interface, such as another KcDatabase. Only a COM object gets
                ' ReleaseComObject, which decrements the shared reference count, so other
                ' variables the caller holds to that same COM object can stop working once the
                ' count reaches zero. A managed inner object is only dropped; its own Dispose is
                ' not called.
                If System.Runtime.InteropServices.Marshal.IsComObject(m_oKdoDatabase) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oKdoDatabase)
                ' Clearing the field means the wrapper never touches a released COM object again;
                ' later calls fail with NullReferenceException instead.
                m_oKdoDatabase = Nothing
            End If
        End If
        ' This assignment sits outside the guard, so the flag ends True after every call,
        ' including the first.
        m_bDisposed = True
    End Sub

    ''' <summary>Clean up any resources being used.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passing True marks an explicit dispose, though the release work in Dispose(Boolean) does
        ' not depend on the flag.
        Me.Dispose(True)
        ' Tells the runtime not to finalize this instance, since its reference has already been
        ' released.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Constructors"
    ''' <summary>
    ''' The ByRef parameter is only read, never assigned, so the caller's variable is left
    ''' unchanged. The field holds the same object reference the caller passed, not a copy of the
    ''' object.
    ''' </summary>
    Public Sub New(ByRef oKdoDatabase As IKdoLib.IKdoDatabase)
        m_oKdoDatabase = oKdoDatabase
    End Sub

    ''' <summary>
    ''' This overload takes the concrete coclass type. Under Option Strict the assignment compiles
    ''' only through a widening conversion to the interface, so both constructors end up holding an
    ''' interface reference.
    ''' </summary>
    Public Sub New(ByRef oKdoDatabase As IKdoLib.KdoDatabase)
        m_oKdoDatabase = oKdoDatabase
    End Sub
#End Region

#Region "Interface IKdoLib.IKdoDataabase implementation"

    ''' <summary>
    ''' From here on, members forward one to one. The wrapper adds no validation, caching or error
    ''' handling, so out-of-range indexes and failed calls surface exactly as the held object
    ''' reports them.
    ''' </summary>
    Public ReadOnly Property AbandonedSemaphore(ByVal lIndex As Integer) As String Implements IKdoLib.IKdoDatabase.AbandonedSemaphore
        Get
            ' Assigning to the property name sets its return value, which has the same effect as
            ' the Return used in IsStatsDatabaseOnly.
            AbandonedSemaphore = m_oKdoDatabase.AbandonedSemaphore(lIndex)
        End Get
    End Property

    Public ReadOnly Property AbandonedSemaphoreCount(ByVal eType As IKdoLib.SemaphoreType) As Integer Implements IKdoLib.IKdoDatabase.AbandonedSemaphoreCount
        Get
            AbandonedSemaphoreCount = m_oKdoDatabase.AbandonedSemaphoreCount(eType)
        End Get
    End Property

    Public Sub AcisSetNewBatchID(ByVal lBatchID As Integer) Implements IKdoLib.IKdoDatabase.AcisSetNewBatchID
        m_oKdoDatabase.AcisSetNewBatchID(lBatchID)
    End Sub

    ''' <summary>
    ''' Write-only here as in the interface. The wrapper does not keep the value, so it cannot be
    ''' read back through this class.
    ''' </summary>
    Public WriteOnly Property ActivatePassword() As String Implements IKdoLib.IKdoDatabase.ActivatePassword
        Set(ByVal Value As String)
            m_oKdoDatabase.ActivatePassword = Value
        End Set
    End Property

    Public Sub BackupExistingDatabase() Implements IKdoLib.IKdoDatabase.BackupExistingDatabase
        m_oKdoDatabase.BackupExistingDatabase()
    End Sub

    ''' <summary>
    ''' The wrapper keeps no transaction state. Beginning, committing and rolling back all act on
    ''' the held object, and IsInTransaction asks that object afresh on each read.
    ''' </summary>
    Public Sub BeginTransaction() Implements IKdoLib.IKdoDatabase.BeginTransaction
        m_oKdoDatabase.BeginTransaction()
    End Sub

    Public Sub BeginTransactionUpdateOnlyOnce() Implements IKdoLib.IKdoDatabase.BeginTransactionUpdateOnlyOnce
        m_oKdoDatabase.BeginTransactionUpdateOnlyOnce()
    End Sub

    Public Sub BeginTransactionWithoutRetries() Implements IKdoLib.IKdoDatabase.BeginTransactionWithoutRetries
        m_oKdoDatabase.BeginTransactionWithoutRetries()
    End Sub

    ''' <summary>
    ''' Both accessors reach the held object, so a later Get reports whatever that object keeps, not
    ''' a copy cached here.
    ''' </summary>
    Public Property CacheRecordsets() As Boolean Implements IKdoLib.IKdoDatabase.CacheRecordsets
        Get
            CacheRecordsets = m_oKdoDatabase.CacheRecordsets
        End Get
        Set(ByVal Value As Boolean)
            m_oKdoDatabase.CacheRecordsets = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns whatever Object the held database produces, with no unwrapping or conversion.
    ''' </summary>
    Public Function Check() As Object Implements IKdoLib.IKdoDatabase.Check
        Check = m_oKdoDatabase.Check()
    End Function

    Public Sub ClearRecordsetCache() Implements IKdoLib.IKdoDatabase.ClearRecordsetCache
        m_oKdoDatabase.ClearRecordsetCache()
    End Sub

    ''' <summary>
    ''' Dispose in this class never calls Close, so closing the database and releasing the reference
    ''' are separate steps.
    ''' </summary>
    Public Sub Close() Implements IKdoLib.IKdoDatabase.Close
        m_oKdoDatabase.Close()
    End Sub

    Public Sub CloseAutoNumber(ByVal eType As IKdoLib.AutoNumberType, ByVal lParentID As Integer) Implements IKdoLib.IKdoDatabase.CloseAutoNumber
        m_oKdoDatabase.CloseAutoNumber(eType, lParentID)
    End Sub

    Public Sub CommitTransaction() Implements IKdoLib.IKdoDatabase.CommitTransaction
        m_oKdoDatabase.CommitTransaction()
    End Sub

    Public Sub Compact() Implements IKdoLib.IKdoDatabase.Compact
        m_oKdoDatabase.Compact()
    End Sub

    Public Sub CompleteChangingSecurityObjects() Implements IKdoLib.IKdoDatabase.CompleteChangingSecurityObjects
        m_oKdoDatabase.CompleteChangingSecurityObjects()
    End Sub

    Public Sub Create() Implements IKdoLib.IKdoDatabase.Create
        m_oKdoDatabase.Create()
    End Sub

    ''' <summary>
    ''' pAcSysDb is typed as the coclass rather than the interface, and the held database receives
    ''' it exactly as passed.
    ''' </summary>
    Public Sub CreateAcisBatch(ByVal pAcSysDb As IKdoLib.KdoDatabase, ByVal lBatchDefID As Integer, ByVal lExternalBatchID As Integer, ByVal bstrBatchName As String) Implements IKdoLib.IKdoDatabase.CreateAcisBatch
        m_oKdoDatabase.CreateAcisBatch(pAcSysDb, lBatchDefID, lExternalBatchID, bstrBatchName)
    End Sub

    Public Sub CreateBatch(ByVal pAcSysDb As IKdoLib.KdoDatabase, ByVal lBatchDefID As Integer, ByVal lExternalBatchID As Integer, ByVal bstrBatchName As String) Implements IKdoLib.IKdoDatabase.CreateBatch
        m_oKdoDatabase.CreateBatch(pAcSysDb, lBatchDefID, lExternalBatchID, bstrBatchName)
    End Sub

    Public Sub CreateEmptyDb() Implements IKdoLib.IKdoDatabase.CreateEmptyDb
        m_oKdoDatabase.CreateEmptyDb()
    End Sub

    Public Sub CreatePublishStoredProcedure(ByVal pSchema As IKdoLib.KfxSchema) Implements IKdoLib.IKdoDatabase.CreatePublishStoredProcedure
        m_oKdoDatabase.CreatePublishStoredProcedure(pSchema)
    End Sub

    Public Sub CreatePubTypes(ByVal lBatchDefID As Integer) Implements IKdoLib.IKdoDatabase.CreatePubTypes
        m_oKdoDatabase.CreatePubTypes(lBatchDefID)
    End Sub

    Public Sub CreatePubTypeTemplate() Implements IKdoLib.IKdoDatabase.CreatePubTypeTemplate
        m_oKdoDatabase.CreatePubTypeTemplate()
    End Sub

    Public Sub CreateTriggers(ByVal pSchema As IKdoLib.KfxSchema) Implements IKdoLib.IKdoDatabase.CreateTriggers
        m_oKdoDatabase.CreateTriggers(pSchema)
    End Sub

    ''' <summary>
    ''' The comparison text for the given table, field and value comes entirely from the held
    ''' database; this method adds no quoting or formatting.
    ''' </summary>
    Public Function CreateWhereComparison(ByVal bstrTable As String, ByVal bstrField As String, ByVal bstrValue As String) As String Implements IKdoLib.IKdoDatabase.CreateWhereComparison
        CreateWhereComparison = m_oKdoDatabase.CreateWhereComparison(bstrTable, bstrField, bstrValue)
    End Function


    Public Sub CreateWithConfig(ByVal bstrConfig As String) Implements IKdoLib.IKdoDatabase.CreateWithConfig
        m_oKdoDatabase.CreateWithConfig(bstrConfig)
    End Sub

    Public Sub CreateWithConfig2(ByVal bstrConfig As String, ByVal vbAscentCaptureDB As Boolean) Implements IKdoLib.IKdoDatabase.CreateWithConfig2
        m_oKdoDatabase.CreateWithConfig2(bstrConfig, vbAscentCaptureDB)
    End Sub

    Public ReadOnly Property CurrentSchemaVersion() As IKdoLib.KfxSchemaVersion Implements IKdoLib.IKdoDatabase.CurrentSchemaVersion
        Get
            CurrentSchemaVersion = m_oKdoDatabase.CurrentSchemaVersion
        End Get
    End Property

    Public ReadOnly Property DatabaseServicePackNum() As IKdoLib.KfxServicePackNum Implements IKdoLib.IKdoDatabase.DatabaseServicePackNum
        Get
            DatabaseServicePackNum = m_oKdoDatabase.DatabaseServicePackNum
        End Get
    End Property

    Public ReadOnly Property Dbms() As IKdoLib.KfxDbms Implements IKdoLib.IKdoDatabase.Dbms
        Get
            Dbms = m_oKdoDatabase.Dbms
        End Get
    End Property

    Public Sub Delete() Implements IKdoLib.IKdoDatabase.Delete
        m_oKdoDatabase.Delete()
    End Sub

    Public Sub DeleteBatch(ByVal lExternalBatchID As Integer) Implements IKdoLib.IKdoDatabase.DeleteBatch
        m_oKdoDatabase.DeleteBatch(lExternalBatchID)
    End Sub

    Public Sub DeletePubTypes(ByVal lBatchDefID As Integer) Implements IKdoLib.IKdoDatabase.DeletePubTypes
        m_oKdoDatabase.DeletePubTypes(lBatchDefID)
    End Sub

    Public WriteOnly Property DisableBackgroundWorker() As Boolean Implements IKdoLib.IKdoDatabase.DisableBackgroundWorker
        Set(ByVal Value As Boolean)
            m_oKdoDatabase.DisableBackgroundWorker = Value
        End Set
    End Property

    Public Property DisabledResourceLookup() As Boolean Implements IKdoLib.IKdoDatabase.DisabledResourceLookup
        Get
            DisabledResourceLookup = m_oKdoDatabase.DisabledResourceLookup
        End Get
        Set(ByVal Value As Boolean)
            m_oKdoDatabase.DisabledResourceLookup = Value
        End Set
    End Property

    Public Sub DisablePasswordSecurityPolicy() Implements IKdoLib.IKdoDatabase.DisablePasswordSecurityPolicy
        m_oKdoDatabase.DisablePasswordSecurityPolicy()
    End Sub

    Public Sub DisableUseCachedSQLServerVersion() Implements IKdoLib.IKdoDatabase.DisableUseCachedSQLServerVersion
        m_oKdoDatabase.DisableUseCachedSQLServerVersion()
    End Sub

    Public Sub DropTriggers(ByVal pSchema As IKdoLib.KfxSchema) Implements IKdoLib.IKdoDatabase.DropTriggers
        m_oKdoDatabase.DropTriggers(pSchema)
    End Sub
    ''' <summary>
    ''' VB fills in optional defaults at the call site from the declared type of the reference. A
    ''' caller holding a KcDatabase therefore gets True from this signature, while a caller holding
    ''' the interface gets the interface's default; either way the held object receives an explicit
    ''' value.
    ''' </summary>
    Public Function Execute(ByVal bstrSQL As String, Optional ByVal bWantReturn As Boolean = True) As Integer Implements IKdoLib.IKdoDatabase.Execute
        Execute = m_oKdoDatabase.Execute(bstrSQL, bWantReturn)
    End Function

    ''' <summary>
    ''' bWantReturn follows the same call-site default rule as Execute, and the Integer result comes
    ''' back unchanged.
    ''' </summary>
    Public Function ExecuteCommand(ByVal pCommand As IKdoLib.KdoCommand, Optional ByVal bWantReturn As Boolean = True) As Integer Implements IKdoLib.IKdoDatabase.ExecuteCommand
        ExecuteCommand = m_oKdoDatabase.ExecuteCommand(pCommand, bWantReturn)
    End Function


    Public Sub ExportAcisXml(ByVal bstrFilename As String, ByVal bstrID As String, ByVal eType As IKdoLib.KdoAcisXmlType, ByVal bstrBatchDefGUID As String) Implements IKdoLib.IKdoDatabase.ExportAcisXml
        m_oKdoDatabase.ExportAcisXml(bstrFilename, bstrID, eType, bstrBatchDefGUID)
    End Sub

    Public Sub FlushTransactionCache() Implements IKdoLib.IKdoDatabase.FlushTransactionCache
        m_oKdoDatabase.FlushTransactionCache()
    End Sub

    Public Function FormatCommandValue(ByVal bstrTable As String, ByVal bstrField As String, ByVal varValue As Object, ByVal pCommand As IKdoLib.KdoCommand) As String Implements IKdoLib.IKdoDatabase.FormatCommandValue
        FormatCommandValue = m_oKdoDatabase.FormatCommandValue(bstrTable, bstrField, varValue, pCommand)
    End Function

    Public Function FormatValue(ByVal bstrTable As String, ByVal bstrField As String, ByVal varValue As Object) As String Implements IKdoLib.IKdoDatabase.FormatValue
        FormatValue = m_oKdoDatabase.FormatValue(bstrTable, bstrField, varValue)
    End Function

    Public Function GetBlobs(ByVal bstrTable As String, ByVal lParentID As Integer) As String Implements IKdoLib.IKdoDatabase.GetBlobs
        GetBlobs = m_oKdoDatabase.GetBlobs(bstrTable, lParentID)
    End Function

    Public Function GetDbmsSchema(ByVal eType As IKdoLib.KfxDbmsType) As IKdoLib.KfxSchema Implements IKdoLib.IKdoDatabase.GetDbmsSchema
        GetDbmsSchema = m_oKdoDatabase.GetDbmsSchema(eType)
    End Function

    Public Function GetFieldDefsByTableName(ByVal bstrTable As String) As IKdoLib.KdoFieldDefArray Implements IKdoLib.IKdoDatabase.GetFieldDefsByTableName
        GetFieldDefsByTableName = m_oKdoDatabase.GetFieldDefsByTableName(bstrTable)
    End Function

    ''' <summary>
    ''' An omitted eType is filled in as 0 at the call site and forwarded explicitly, so the held
    ''' object always receives a command type argument.
    ''' </summary>
    Public Function GetNewCommand(ByVal pszCommand As String, Optional ByVal eType As IKdoLib.CommandType = 0) As IKdoLib.KdoCommand Implements IKdoLib.IKdoDatabase.GetNewCommand
        GetNewCommand = m_oKdoDatabase.GetNewCommand(pszCommand, eType)
    End Function

    ''' <summary>
    ''' Reachable only through a KcDatabase reference, since this method implements no interface
    ''' member. The raw command is created exactly as in GetNewCommand, with eType passed through
    ''' the same way, then handed to a new KcCommand, so each call returns a wrapper around a fresh
    ''' command.
    ''' </summary>
    Public Function GetNewKcCommand(ByVal pszCommand As String, Optional ByVal eType As IKdoLib.CommandType = 0) As KcCommand
        Dim oKcCommand As IKdoLib.KdoCommand = m_oKdoDatabase.GetNewCommand(pszCommand, eType)
        Return New KcCommand(oKcCommand)
    End Function

    Public Function GetNextSharedAutoNumber(ByVal eType As IKdoLib.AutoNumberType) As Integer Implements IKdoLib.IKdoDatabase.GetNextSharedAutoNumber
        GetNextSharedAutoNumber = m_oKdoDatabase.GetNextSharedAutoNumber(eType)
    End Function

    Public Function GetSchemaDump() As Object Implements IKdoLib.IKdoDatabase.GetSchemaDump
        GetSchemaDump = m_oKdoDatabase.GetSchemaDump()
    End Function

    ''' <summary>
    ''' An omitted varID arrives as Nothing and is forwarded as Nothing; how that absence is handled
    ''' is left to the held object.
    ''' </summary>
    Public Function GetSemaphore(ByVal eType As IKdoLib.SemaphoreType, Optional ByVal varID As Object = Nothing) As IKdoLib.KdoSemaphore Implements IKdoLib.IKdoDatabase.GetSemaphore
        GetSemaphore = m_oKdoDatabase.GetSemaphore(eType, varID)
    End Function

    ''' <summary>
    ''' bstrBatchDefGUID is optional here but required in ExportAcisXml. The value the caller's side
    ''' fills in is forwarded explicitly like any other argument.
    ''' </summary>
    Public Sub ImportAcisXml(ByVal bstrFilename As String, ByVal bstrNewID As String, ByVal eType As IKdoLib.KdoAcisXmlType,
                             Optional ByVal bstrBatchDefGUID As String = "") Implements IKdoLib.IKdoDatabase.ImportAcisXml
        m_oKdoDatabase.ImportAcisXml(bstrFilename, bstrNewID, eType, bstrBatchDefGUID)
    End Sub

    ''' <summary>
    ''' lIncrementBy is passed unchecked, so zero or negative values reach the held object as given,
    ''' and its returned Integer comes back unchanged.
    ''' </summary>
    Public Function IncrementNextSharedAutoNumber(ByVal eType As IKdoLib.AutoNumberType, ByVal lIncrementBy As Integer) As Integer Implements IKdoLib.IKdoDatabase.IncrementNextSharedAutoNumber
        IncrementNextSharedAutoNumber = m_oKdoDatabase.IncrementNextSharedAutoNumber(eType, lIncrementBy)
    End Function

    Public Sub InitDefaultValues() Implements IKdoLib.IKdoDatabase.InitDefaultValues
        m_oKdoDatabase.InitDefaultValues()
    End Sub

    Public Sub InitializeExistingDatabase() Implements IKdoLib.IKdoDatabase.InitializeExistingDatabase
        m_oKdoDatabase.InitializeExistingDatabase()
    End Sub

    Public Sub InitSecurityObjects() Implements IKdoLib.IKdoDatabase.InitSecurityObjects
        m_oKdoDatabase.InitSecurityObjects()
    End Sub

    ''' <summary>
    ''' Read live on each access, so the value also reflects transaction calls made directly on the
    ''' held object without going through this wrapper.
    ''' </summary>
    Public ReadOnly Property IsInTransaction() As Boolean Implements IKdoLib.IKdoDatabase.IsInTransaction
        Get
            IsInTransaction = m_oKdoDatabase.IsInTransaction
        End Get
    End Property

    Public ReadOnly Property IsOpen() As Boolean Implements IKdoLib.IKdoDatabase.IsOpen
        Get
            IsOpen = m_oKdoDatabase.IsOpen
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IKdoLib.IKdoDatabase.Name
        Get
            Name = m_oKdoDatabase.Name
        End Get
    End Property

    Public Sub Open() Implements IKdoLib.IKdoDatabase.Open
        m_oKdoDatabase.Open()
    End Sub

    Public Sub OpenAdmin() Implements IKdoLib.IKdoDatabase.OpenAdmin
        m_oKdoDatabase.OpenAdmin()
    End Sub

    Public Sub OpenAdminDatabaseForOldACISInsert() Implements IKdoLib.IKdoDatabase.OpenAdminDatabaseForOldACISInsert
        m_oKdoDatabase.OpenAdminDatabaseForOldACISInsert()
    End Sub

    Public Sub OpenAdminExclusive() Implements IKdoLib.IKdoDatabase.OpenAdminExclusive
        m_oKdoDatabase.OpenAdminExclusive()
    End Sub


    Public Sub OpenAdminWithName(ByVal bstrName As String) Implements IKdoLib.IKdoDatabase.OpenAdminWithName
        m_oKdoDatabase.OpenAdminWithName(bstrName)
    End Sub

    Public Sub OpenAutoNumber(ByVal eType As IKdoLib.AutoNumberType, ByVal lBatchID As Integer) Implements IKdoLib.IKdoDatabase.OpenAutoNumber
        m_oKdoDatabase.OpenAutoNumber(eType, lBatchID)
    End Sub

    Public Sub OpenBatch(ByVal lExternalBatchID As Integer) Implements IKdoLib.IKdoDatabase.OpenBatch
        m_oKdoDatabase.OpenBatch(lExternalBatchID)
    End Sub

    Public Function OpenBufferedTable(ByVal bstrTable As String) As IKdoLib.KdoRecordset Implements IKdoLib.IKdoDatabase.OpenBufferedTable
        OpenBufferedTable = m_oKdoDatabase.OpenBufferedTable(bstrTable)
    End Function

    Public Function OpenCommandRecordset(ByVal pCommand As IKdoLib.KdoCommand) As IKdoLib.KdoRecordset Implements IKdoLib.IKdoDatabase.OpenCommandRecordset
        OpenCommandRecordset = m_oKdoDatabase.OpenCommandRecordset(pCommand)
    End Function

    ''' <summary>
    ''' Both flags default to True, so a call with no arguments forwards True, True.
    ''' </summary>
    Public Sub OpenEmptyDb(Optional ByVal vbExclusive As Boolean = True, Optional ByVal vbReadOnly As Boolean = True) Implements IKdoLib.IKdoDatabase.OpenEmptyDb
        m_oKdoDatabase.OpenEmptyDb(vbExclusive, vbReadOnly)
    End Sub

    Public Sub OpenExclusive() Implements IKdoLib.IKdoDatabase.OpenExclusive

        m_oKdoDatabase.OpenExclusive()

    End Sub


    ''' <summary>
    ''' The connection travels as a late-bound Object that the wrapper neither inspects nor keeps.
    ''' bInTransaction becomes True when omitted.
    ''' </summary>
    Public Sub OpenExistingConnection(ByVal eConnectionType As IKfxDb.KfxConnectionTypeEnum, ByVal varConnection As Object,
                                      Optional ByVal bInTransaction As Boolean = True) Implements IKdoLib.IKdoDatabase.OpenExistingConnection
        m_oKdoDatabase.OpenExistingConnection(eConnectionType, varConnection, bInTransaction)
    End Sub

    Public Sub OpenForUpgrade() Implements IKdoLib.IKdoDatabase.OpenForUpgrade
        m_oKdoDatabase.OpenForUpgrade()
    End Sub

    ''' <summary>
    ''' The filename is forwarded as given, and omitted flags become True, True as in OpenEmptyDb.
    ''' </summary>
    Public Sub OpenMdbConnection(ByVal bstrFilename As String, Optional ByVal vbExclusive As Boolean = True, Optional ByVal vbReadOnly As Boolean = True) Implements IKdoLib.IKdoDatabase.OpenMdbConnection
        m_oKdoDatabase.OpenMdbConnection(bstrFilename, vbExclusive, vbReadOnly)
    End Sub

    Public Sub OpenOldAdmin(ByVal bstrFilename As String, ByVal eVersion As IKfxDb.ACVersionsEnum) Implements IKdoLib.IKdoDatabase.OpenOldAdmin
        m_oKdoDatabase.OpenOldAdmin(bstrFilename, eVersion)
    End Sub

    ''' <summary>
    ''' As in CreateBatch, the old system database argument is the coclass type and is forwarded
    ''' untouched.
    ''' </summary>
    Public Sub OpenOldBatch(ByVal pOldSysDb As IKdoLib.KdoDatabase, ByVal lOldBatchID As Integer) Implements IKdoLib.IKdoDatabase.OpenOldBatch
        m_oKdoDatabase.OpenOldBatch(pOldSysDb, lOldBatchID)
    End Sub

    Public Sub OpenOldBatchCat(ByVal bstrPath As String) Implements IKdoLib.IKdoDatabase.OpenOldBatchCat
        m_oKdoDatabase.OpenOldBatchCat(bstrPath)
    End Sub

    Public Sub OpenOldBatchMdb(ByVal bstrFilename As String, ByVal eVersion As IKfxDb.ACVersionsEnum) Implements IKdoLib.IKdoDatabase.OpenOldBatchMdb
        m_oKdoDatabase.OpenOldBatchMdb(bstrFilename, eVersion)
    End Sub

    Public Sub OpenOldStats(ByVal bstrFilename As String, ByVal eVersion As IKfxDb.ACVersionsEnum) Implements IKdoLib.IKdoDatabase.OpenOldStats
        m_oKdoDatabase.OpenOldStats(bstrFilename, eVersion)
    End Sub

    Public Sub OpenPubTypes(ByVal lBatchDefID As Integer) Implements IKdoLib.IKdoDatabase.OpenPubTypes
        m_oKdoDatabase.OpenPubTypes(lBatchDefID)
    End Sub

    ''' <summary>
    ''' Returns the raw recordset. Nothing here wraps it in a KcRecordset, so its lifetime is not
    ''' tied to this wrapper or its Dispose.
    ''' </summary>
    Public Function OpenRecordset(ByVal bstrSQL As String) As IKdoLib.KdoRecordset Implements IKdoLib.IKdoDatabase.OpenRecordset
        OpenRecordset = m_oKdoDatabase.OpenRecordset(bstrSQL)
    End Function

    Public Function OpenTable(ByVal bstrTable As String) As IKdoLib.KdoRecordset Implements IKdoLib.IKdoDatabase.OpenTable
        OpenTable = m_oKdoDatabase.OpenTable(bstrTable)
    End Function

    Public Function OpenTableForInsert(ByVal bstrTable As String) As IKdoLib.KdoRecordset Implements IKdoLib.IKdoDatabase.OpenTableForInsert
        OpenTableForInsert = m_oKdoDatabase.OpenTableForInsert(bstrTable)
    End Function

    Public Function OpenView(ByVal bstrView As String) As IKdoLib.KdoRecordset Implements IKdoLib.IKdoDatabase.OpenView
        OpenView = m_oKdoDatabase.OpenView(bstrView)
    End Function

    Public Sub OpenWithConfig(ByVal bstrConfig As String) Implements IKdoLib.IKdoDatabase.OpenWithConfig
        m_oKdoDatabase.OpenWithConfig(bstrConfig)
    End Sub


    Public Sub OpenWithName(ByVal bstrName As String) Implements IKdoLib.IKdoDatabase.OpenWithName
        m_oKdoDatabase.OpenWithName(bstrName)
    End Sub

    Public Sub OpenXmlFile(ByVal bstrFilename As String) Implements IKdoLib.IKdoDatabase.OpenXmlFile
        m_oKdoDatabase.OpenXmlFile(bstrFilename)
    End Sub

    Public Sub OpenXmlFiles(ByVal bstrFilename As String, ByVal bstrFileName2 As String) Implements IKdoLib.IKdoDatabase.OpenXmlFiles
        m_oKdoDatabase.OpenXmlFiles(bstrFilename, bstrFileName2)
    End Sub

    Public Sub PopulateSchema() Implements IKdoLib.IKdoDatabase.PopulateSchema
        m_oKdoDatabase.PopulateSchema()
    End Sub

    Public Sub PutBlobs(ByVal bstrTable As String, ByVal bstrFolder As String, ByVal lParentID As Integer) Implements IKdoLib.IKdoDatabase.PutBlobs
        m_oKdoDatabase.PutBlobs(bstrTable, bstrFolder, lParentID)
    End Sub

    Public Function ReadSchemaVersion() As IKdoLib.KfxSchemaVersion Implements IKdoLib.IKdoDatabase.ReadSchemaVersion
        ReadSchemaVersion = m_oKdoDatabase.ReadSchemaVersion()
    End Function

    Public Sub RecoverBatch(ByVal lExternalBatchID As Integer) Implements IKdoLib.IKdoDatabase.RecoverBatch
        m_oKdoDatabase.RecoverBatch(lExternalBatchID)
    End Sub

    Public Sub ReInitCustomProcCache() Implements IKdoLib.IKdoDatabase.ReInitCustomProcCache
        m_oKdoDatabase.ReInitCustomProcCache()
    End Sub

    Public Sub Repair() Implements IKdoLib.IKdoDatabase.Repair
        m_oKdoDatabase.Repair()
    End Sub

    Public Sub RepairACSystem() Implements IKdoLib.IKdoDatabase.RepairACSystem
        m_oKdoDatabase.RepairACSystem()
    End Sub

    Public Sub RollbackTransaction() Implements IKdoLib.IKdoDatabase.RollbackTransaction
        m_oKdoDatabase.RollbackTransaction()
    End Sub

    Public ReadOnly Property Schema() As IKdoLib.KfxSchema Implements IKdoLib.IKdoDatabase.Schema
        Get
            Schema = m_oKdoDatabase.Schema
        End Get
    End Property

    Public ReadOnly Property SchemaVersion(ByVal bstrRootTable As String) As Integer Implements IKdoLib.IKdoDatabase.SchemaVersion
        Get
            SchemaVersion = m_oKdoDatabase.SchemaVersion(bstrRootTable)
        End Get
    End Property

    ''' <summary>
    ''' The ByRef Object is forwarded by reference, so if the held object replaces the argument, the
    ''' caller's variable sees the change. This wrapper's own field is not replaced by the call.
    ''' </summary>
    Public Sub SetKdoDatabase(ByRef pKdoDatabase As Object) Implements IKdoLib.IKdoDatabase.SetKdoDatabase
        m_oKdoDatabase.SetKdoDatabase(pKdoDatabase)
    End Sub

    Public Sub SetNextSharedAutoNumber(ByVal bstrColumnName As String, ByVal eType As IKdoLib.AutoNumberType, ByVal lValue As Integer) Implements IKdoLib.IKdoDatabase.SetNextSharedAutoNumber
        m_oKdoDatabase.SetNextSharedAutoNumber(bstrColumnName, eType, lValue)
    End Sub

    ''' <summary>
    ''' x goes through as given, and the Boolean comes straight back.
    ''' </summary>
    Public Function SetPUtil(ByVal x As Integer) As Boolean Implements IKdoLib.IKdoDatabase.SetPUtil
        SetPUtil = m_oKdoDatabase.SetPUtil(x)
    End Function

    ''' <summary>
    ''' The timeout is forwarded in minutes with no conversion or range check.
    ''' </summary>
    Public Sub SetTimeout(ByVal nTimeoutMinutes As Integer) Implements IKdoLib.IKdoDatabase.SetTimeout
        m_oKdoDatabase.SetTimeout(nTimeoutMinutes)
    End Sub

    Public ReadOnly Property SupportsJoins() As Boolean Implements IKdoLib.IKdoDatabase.SupportsJoins
        Get
            SupportsJoins = m_oKdoDatabase.SupportsJoins
        End Get
    End Property

    Public Sub Terminate() Implements IKdoLib.IKdoDatabase.Terminate
        m_oKdoDatabase.Terminate()
    End Sub

    ''' <summary>
    ''' Set is declared before Get, which VB allows; the order changes nothing about how the
    ''' property forwards.
    ''' </summary>
    Public Property UpdateNotAllowed() As Boolean Implements IKdoLib.IKdoDatabase.UpdateNotAllowed
        Set(ByVal Value As Boolean)
            m_oKdoDatabase.UpdateNotAllowed = Value
        End Set
        Get
            UpdateNotAllowed = m_oKdoDatabase.UpdateNotAllowed
        End Get
    End Property

    Public Sub UpdateOnlyOnce() Implements IKdoLib.IKdoDatabase.UpdateOnlyOnce
        m_oKdoDatabase.UpdateOnlyOnce()
    End Sub

    Public Sub UpdateSchemaVersion(ByVal pSchemaVersion As IKdoLib.KfxSchemaVersion) Implements IKdoLib.IKdoDatabase.UpdateSchemaVersion
        m_oKdoDatabase.UpdateSchemaVersion(pSchemaVersion)
    End Sub

    ''' <summary>
    ''' Takes the same arguments as ExportAcisXml plus a service pack value, and forwards all five
    ''' in order.
    ''' </summary>
    Public Sub ExportAcisXml2(ByVal bstrFilename As String, ByVal bstrID As String, ByVal eType As IKdoLib.KdoAcisXmlType,
                              ByVal bstrBatchDefGUID As String, ByVal eServicePackNum As IKdoLib.KfxServicePackNum) Implements IKdoLib.IKdoDatabase.ExportAcisXml2
        m_oKdoDatabase.ExportAcisXml2(bstrFilename, bstrID, eType, bstrBatchDefGUID, eServicePackNum)
    End Sub

    ''' <summary>
    ''' Write-only, paired with the read-only OutputCommandTextFile. The wrapper forwards each one
    ''' separately and does not link them.
    ''' </summary>
    Public WriteOnly Property OutputCommandToText() As Boolean Implements IKdoLib.IKdoDatabase.OutputCommandToText
        Set(ByVal Value As Boolean)
            m_oKdoDatabase.OutputCommandToText = Value
        End Set
    End Property

    Public ReadOnly Property OutputCommandTextFile() As String Implements IKdoLib.IKdoDatabase.OutputCommandTextFile
        Get
            OutputCommandTextFile = m_oKdoDatabase.OutputCommandTextFile
        End Get
    End Property

    Public Sub SetUtilityMode(ByVal bUtilityMode As Boolean) Implements IKdoLib.IKdoDatabase.SetUtilityMode
        m_oKdoDatabase.SetUtilityMode(bUtilityMode)
    End Sub

    ''' <summary>
    ''' No ByVal keyword is written, but VB.NET parameters are ByVal by default; an omitted value
    ''' becomes True.
    ''' </summary>
    Public Sub BeginTransactionWithoutPartialFlush(Optional bWithRetries As Boolean = True) Implements IKdoLib.IKdoDatabase.BeginTransactionWithoutPartialFlush
        m_oKdoDatabase.BeginTransactionWithoutPartialFlush(bWithRetries)
    End Sub

    Public WriteOnly Property USGCBPasswordCompliant() As Boolean Implements IKdoLib.IKdoDatabase.USGCBPasswordCompliant
        Set(ByVal Value As Boolean)
            m_oKdoDatabase.USGCBPasswordCompliant = Value
        End Set
    End Property

    Public Sub InsertOmniPageRecogOptDefaults() Implements IKdoLib.IKdoDatabase.InsertOmniPageRecogOptDefaults
        m_oKdoDatabase.InsertOmniPageRecogOptDefaults()
    End Sub

    Public Sub InsertPDFTextUnderImageProfile() Implements IKdoLib.IKdoDatabase.InsertPDFTextUnderImageProfile
        m_oKdoDatabase.InsertPDFTextUnderImageProfile()
    End Sub

    ''' <summary>
    ''' Uses Return instead of assigning the property name; the effect is the same.
    ''' </summary>
    Public ReadOnly Property IsStatsDatabaseOnly() As Boolean Implements IKdoLib.IKdoDatabase.IsStatsDatabaseOnly
        Get
            Return m_oKdoDatabase.IsStatsDatabaseOnly
        End Get
    End Property
#End Region

End Class
