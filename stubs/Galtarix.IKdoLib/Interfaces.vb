' Stand-in for the native IKdoLib type library: the interop declarations the parts compile against (called members only).
Imports System.Runtime.InteropServices

''' <summary>A connection to a suite database.</summary>
Public Interface IKdoDatabase
    Sub AcisSetNewBatchID(ByVal lBatchID As Integer)
    WriteOnly Property ActivatePassword As String
    Sub BackupExistingDatabase()
    Sub BeginTransaction()
    Sub BeginTransactionUpdateOnlyOnce()
    Sub BeginTransactionWithoutRetries()
    Property CacheRecordsets As Boolean
    Function Check() As Object
    Sub ClearRecordsetCache()
    Sub Close()
    Sub CloseAutoNumber(ByVal eType As AutoNumberType, ByVal lParentID As Integer)
    Sub CommitTransaction()
    Sub Compact()
    Sub Create()
    Sub CreateAcisBatch(ByVal pAcSysDb As KdoDatabase, ByVal lBatchDefID As Integer, ByVal lExternalBatchID As Integer, ByVal bstrBatchName As String)
    Sub CreateBatch(ByVal pAcSysDb As KdoDatabase, ByVal lBatchDefID As Integer, ByVal lExternalBatchID As Integer, ByVal bstrBatchName As String)
    Sub CreateEmptyDb()
    Sub CreatePubTypeTemplate()
    Sub CreatePubTypes(ByVal lBatchDefID As Integer)
    Sub CreatePublishStoredProcedure(ByVal pSchema As KfxSchema)
    Sub CreateTriggers(ByVal pSchema As KfxSchema)
    Function CreateWhereComparison(ByVal bstrTable As String, ByVal bstrField As String, ByVal bstrValue As String) As String
    Sub CreateWithConfig(ByVal bstrConfig As String)
    Sub CreateWithConfig2(ByVal bstrConfig As String, ByVal vbAscentCaptureDB As Boolean)
    ReadOnly Property CurrentSchemaVersion As KfxSchemaVersion
    Property DisabledResourceLookup As Boolean
    WriteOnly Property DisableBackgroundWorker As Boolean
    ReadOnly Property DatabaseServicePackNum As KfxServicePackNum
    ReadOnly Property Dbms As KfxDbms
    Sub Delete()
    Sub DeleteBatch(ByVal lExternalBatchID As Integer)
    Sub DeletePubTypes(ByVal lBatchDefID As Integer)
    Sub DisablePasswordSecurityPolicy()
    Sub DropTriggers(ByVal pSchema As KfxSchema)
    Function Execute(ByVal bstrSQL As String, Optional ByVal bWantReturn As Boolean = True) As Integer
    Function ExecuteCommand(ByVal pCommand As KdoCommand, Optional ByVal bWantReturn As Boolean = True) As Integer
    Sub ExportAcisXml(ByVal bstrFilename As String, ByVal bstrID As String, ByVal eType As KdoAcisXmlType, ByVal bstrBatchDefGUID As String)
    Sub FlushTransactionCache()
    Function FormatValue(ByVal bstrTable As String, ByVal bstrField As String, ByVal varValue As Object) As String
    Function GetBlobs(ByVal bstrTable As String, ByVal lParentID As Integer) As String
    Function GetDbmsSchema(ByVal eType As KfxDbmsType) As KfxSchema
    Function GetFieldDefsByTableName(ByVal bstrTable As String) As KdoFieldDefArray
    Function GetNewCommand(ByVal pszCommand As String, Optional ByVal eType As CommandType = 0) As KdoCommand
    Function GetNextSharedAutoNumber(ByVal eType As AutoNumberType) As Integer
    Function GetSchemaDump() As Object
    Function GetSemaphore(ByVal eType As SemaphoreType, Optional ByVal varID As Object = Nothing) As KdoSemaphore
    Sub ImportAcisXml(ByVal bstrFilename As String, ByVal bstrNewID As String, ByVal eType As KdoAcisXmlType, Optional ByVal bstrBatchDefGUID As String = "")
    Function IncrementNextSharedAutoNumber(ByVal eType As AutoNumberType, ByVal lIncrementBy As Integer) As Integer
    Sub InitDefaultValues()
    Sub InitializeExistingDatabase()
    ReadOnly Property IsInTransaction As Boolean
    ReadOnly Property IsOpen As Boolean
    ReadOnly Property Name As String
    Sub Open()
    Sub OpenWithName(ByVal strName As String)
    Sub OpenAdmin()
    Sub OpenAdminWithName(ByVal strName As String)
    Sub OpenAdminDatabaseForOldACISInsert()
    Sub OpenAdminExclusive()
    Sub OpenAutoNumber(ByVal eType As AutoNumberType, ByVal lBatchID As Integer)
    Sub OpenBatch(ByVal lExternalBatchID As Integer)
    Function OpenBufferedTable(ByVal bstrTable As String) As KdoRecordset
    Function OpenCommandRecordset(ByVal pCommand As KdoCommand) As KdoRecordset
    Sub OpenEmptyDb(Optional ByVal vbExclusive As Boolean = True, Optional ByVal vbReadOnly As Boolean = True)
    Sub OpenExclusive()
    Sub OpenExistingConnection(ByVal eConnectionType As Galtarix.IKfxDb.KfxConnectionTypeEnum, ByVal varConnection As Object, Optional ByVal bInTransaction As Boolean = True)
    Sub OpenForUpgrade()
    Sub OpenMdbConnection(ByVal bstrFilename As String, Optional ByVal vbExclusive As Boolean = True, Optional ByVal vbReadOnly As Boolean = True)
    Sub OpenOldAdmin(ByVal bstrFilename As String, ByVal eVersion As Galtarix.IKfxDb.ACVersionsEnum)
    Sub OpenOldBatch(ByVal pOldSysDb As KdoDatabase, ByVal lOldBatchID As Integer)
    Sub OpenOldBatchCat(ByVal bstrPath As String)
    Sub OpenOldBatchMdb(ByVal bstrFilename As String, ByVal eVersion As Galtarix.IKfxDb.ACVersionsEnum)
    Sub OpenOldStats(ByVal bstrFilename As String, ByVal eVersion As Galtarix.IKfxDb.ACVersionsEnum)
    Sub OpenPubTypes(ByVal lBatchDefID As Integer)
    Function OpenRecordset(ByVal bstrSQL As String) As KdoRecordset
    Function OpenTable(ByVal bstrTable As String) As KdoRecordset
    Function OpenTableForInsert(ByVal bstrTable As String) As KdoRecordset
    Function OpenView(ByVal bstrView As String) As KdoRecordset
    Sub OpenWithConfig(ByVal bstrConfig As String)
    Sub OpenXmlFile(ByVal bstrFilename As String)
    Sub OpenXmlFiles(ByVal bstrFilename As String, ByVal bstrFileName2 As String)
    Sub PopulateSchema()
    Sub PutBlobs(ByVal bstrTable As String, ByVal bstrFolder As String, ByVal lParentID As Integer)
    Sub ReInitCustomProcCache()
    Function ReadSchemaVersion() As KfxSchemaVersion
    Sub RecoverBatch(ByVal lExternalBatchID As Integer)
    Sub Repair()
    Sub RepairACSystem()
    Sub RollbackTransaction()
    ReadOnly Property Schema As KfxSchema
    Sub SetKdoDatabase(ByRef pKdoDatabase As Object)
    Sub SetNextSharedAutoNumber(ByVal bstrColumnName As String, ByVal eType As AutoNumberType, ByVal lValue As Integer)
    Function SetPUtil(ByVal x As Integer) As Boolean
    Sub SetTimeout(ByVal nTimeoutMinutes As Integer)
    ReadOnly Property SupportsJoins As Boolean
    Sub Terminate()
    Property UpdateNotAllowed As Boolean
    Sub UpdateOnlyOnce()
    Sub UpdateSchemaVersion(ByVal pSchemaVersion As KfxSchemaVersion)
    ReadOnly Property AbandonedSemaphore(ByVal lIndex As Integer) As String
    ReadOnly Property AbandonedSemaphoreCount(ByVal eType As SemaphoreType) As Integer
    ReadOnly Property SchemaVersion(ByVal bstrRootTable As String) As Integer
    Sub InitSecurityObjects()
    Sub CompleteChangingSecurityObjects()
    Sub DisableUseCachedSQLServerVersion()
    Function FormatCommandValue(ByVal strTable As String, ByVal strField As String, ByVal oValue As Object, ByVal oCommand As KdoCommand) As String
    Sub ExportAcisXml2(ByVal bstrFilename As String, ByVal bstrID As String, ByVal eType As KdoAcisXmlType, ByVal bstrBatchDefGUID As String, ByVal eServicePackNum As KfxServicePackNum)
    ReadOnly Property OutputCommandTextFile As String
    WriteOnly Property OutputCommandToText As Boolean
    Sub SetUtilityMode(ByVal bUtilityMode As Boolean)
    Sub BeginTransactionWithoutPartialFlush(Optional ByVal bWithRetries As Boolean = True)
    WriteOnly Property USGCBPasswordCompliant As Boolean
    Sub InsertOmniPageRecogOptDefaults()
    Sub InsertPDFTextUnderImageProfile()
    ReadOnly Property IsStatsDatabaseOnly As Boolean
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A01"), CoClass(GetType(KdoDatabaseClass))>
Public Interface KdoDatabase
    Inherits IKdoDatabase
End Interface

''' <summary>A cursor over the rows of a table, a query or a command.</summary>
Public Interface IKdoRecordset
    Sub AddNew()
    Sub Delete()
    Sub Edit()
    Sub Update()
    Sub CancelUpdate()
    Sub Close()
    Sub MoveFirst()
    Sub MoveLast()
    Sub MoveNext()
    Sub MovePrevious()
    Sub Index(ByVal bstrIDFieldName As String, ByVal bstrPIDFieldName As String, ByVal bstrOrderNumFieldName As String)
    Function IndexedOpenChildRecordset(ByVal lParentID As Integer) As KdoRecordset
    Function IndexedOpenRecursiveRecordset(ByVal lParentID As Integer) As KdoRecordset
    Function IndexedGetChildCount(ByVal lParentID As Integer) As Integer
    Sub IndexedMoveChildTo(ByVal lParentID As Integer, ByVal lOrderNumber As Integer)
    Function IndexedDeleteChildren(ByVal lParentID As Integer) As Integer
    Function IndexedOpenIDRecordset(ByVal lID As Integer) As KdoRecordset
    Sub Paste(ByVal pRecordsetSource As KdoRecordset)
    Sub RuntimeCopy(ByVal pRecordsetSource As KdoRecordset)
    Sub SetKdoRecordset(ByRef pKdoRecordset As Object)
    Property Table As String
    ReadOnly Property BOF As Boolean
    ReadOnly Property EOF As Boolean
    Property Bookmark As KdoBookmark
    Property FieldValue(ByVal varField As Object) As Object
    ReadOnly Property RowCount As Integer
    Property Blob(ByVal bstrField As String) As String
    ReadOnly Property FieldCount As Integer
    ReadOnly Property FieldValueString(ByVal varField As Object) As String
    ReadOnly Property FieldValueShort(ByVal varField As Object) As Short
    ReadOnly Property FieldValueLong(ByVal varField As Object) As Integer
    ReadOnly Property ParentIDFieldName As String
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A02"), CoClass(GetType(KdoRecordsetClass))>
Public Interface KdoRecordset
    Inherits IKdoRecordset
End Interface

''' <summary>A SQL statement or named procedure with its parameters.</summary>
Public Interface IKdoCommand
    Function AddParameter(ByVal bstrName As String, ByVal varValue As Object, Optional ByVal lLength As Integer = 0, Optional ByVal eType As ParameterType = ParameterType.Input) As KdoParameter
    Function Execute(Optional ByVal bWantReturn As Boolean = True) As Integer
    Function OpenRecordset() As KdoRecordset
    Property Database As KdoDatabase
    Property Command As String
    Property CommandType As CommandType
    ReadOnly Property ParameterValue(ByVal lParameter As Integer) As Object
    WriteOnly Property StoredProcedure As String
    ReadOnly Property ParameterCount As Integer
    Function ExecuteAsReader(ByVal bWantReturn As Boolean) As Integer
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A03"), CoClass(GetType(KdoCommandClass))>
Public Interface KdoCommand
    Inherits IKdoCommand
End Interface

''' <summary>A parameter of a command.</summary>
Public Interface IKdoParameter
    Property Name As String
    Property Value As Object
    Property Length As Integer
    Property DataType As KfxDataType
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A04"), CoClass(GetType(KdoParameterClass))>
Public Interface KdoParameter
    Inherits IKdoParameter
End Interface

''' <summary>A named lock held in the database.</summary>
Public Interface IKdoSemaphore
    Sub Create(ByVal pDatabase As KdoDatabase, ByVal eType As SemaphoreType, ByVal varID As Object, ByVal bstrOwner As String)
    Sub Seize(ByVal bWait As Boolean, ByVal lRetryCount As Integer, ByVal lRetryDelay As Integer)
    Sub Relinquish()
    ReadOnly Property IsSeized As Boolean
    ReadOnly Property LastOwner As String
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A05"), CoClass(GetType(KdoSemaphoreClass))>
Public Interface KdoSemaphore
    Inherits IKdoSemaphore
End Interface

''' <summary>A position in a recordset.</summary>
Public Interface KdoBookmark
    ReadOnly Property Position As Integer
End Interface

''' <summary>The column definitions of a table.</summary>
Public Interface KdoFieldDefArray
    ReadOnly Property Count As Integer
    ReadOnly Property Item(ByVal lIndex As Integer) As KfxField
End Interface

''' <summary>Anything in the schema that has a name.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A10")>
Public Interface IKfxSchemaObject
    ReadOnly Property Name As String
End Interface

''' <summary>The tables and named procedures of a database.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A11")>
Public Interface IKfxSchema
    Inherits IKfxSchemaObject
    ReadOnly Property Table(ByVal varIndex As Object) As KfxTable
    ReadOnly Property TableCount As Integer
    Function TableWithRootType(ByVal bstrTable As String, ByVal eRootType As KfxTableRootType) As KfxTable
    ReadOnly Property Procedure(ByVal varIndex As Object) As KfxProcedure
    ReadOnly Property ProcedureCount As Integer
    ReadOnly Property [Function](ByVal varIndex As Object) As KfxFunction
    ReadOnly Property FunctionCount As Integer
    ReadOnly Property View(ByVal varIndex As Object) As KfxView
    ReadOnly Property ViewCount As Integer
    ReadOnly Property Version As String
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A12")>
Public Interface KfxSchema
    Inherits IKfxSchema
End Interface

''' <summary>A table of the schema.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A13")>
Public Interface IKfxTable
    Inherits IKfxSchemaObject
    ReadOnly Property Field(ByVal varIndex As Object) As KfxField
    ReadOnly Property FieldCount As Integer
    ReadOnly Property Constraint(ByVal varIndex As Object) As KfxConstraint
    ReadOnly Property ConstraintCount As Integer
    ReadOnly Property PrimaryKeyConstraint As KfxConstraint
    ReadOnly Property Flag(ByVal eFlag As KfxTableFlag) As Boolean
    ReadOnly Property Description As String
    ReadOnly Property ExternalName As String
    ReadOnly Property ExtCollectionName As String
    ReadOnly Property OldName As String
    ReadOnly Property OldExtName As String
    ReadOnly Property OldExtCollectionName As String
    ReadOnly Property DbVersionTable As String
    ReadOnly Property DbVersionColumn As String
    ReadOnly Property Child(ByVal lIndex As Integer) As String
    ReadOnly Property ChildCount As Integer
    ReadOnly Property IsBuffered As Boolean
    ReadOnly Property CurrentRootType As KfxTableRootType
    ReadOnly Property StatusDisplayColumnName As String
    ReadOnly Property DatabaseVersion As Integer
    ReadOnly Property SchemaVersion As KfxSchemaVersion
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A14")>
Public Interface KfxTable
    Inherits IKfxTable
End Interface

''' <summary>A column of a schema table.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A15")>
Public Interface IKfxField
    Inherits IKfxSchemaObject
    ReadOnly Property DataType As KfxDataType
    ReadOnly Property DataDefinition As KfxDataDefinition
    ReadOnly Property DefaultValue As Object
    ReadOnly Property Flag(ByVal eFlag As KfxFieldFlag) As Boolean
    ReadOnly Property OrderNumber As Integer
    ReadOnly Property Table As KfxTable
    ReadOnly Property Description As String
    ReadOnly Property ExternalName As String
    ReadOnly Property OldName As String
    ReadOnly Property OldExtName As String
    ReadOnly Property TranslateTable As String
    ReadOnly Property ParentKeyTable As String
    ReadOnly Property XmlDefault As String
    ReadOnly Property IsFake As Boolean
    Function GetNullType() As KfxNullType
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A16")>
Public Interface KfxField
    Inherits IKfxField
End Interface

''' <summary>How a column is stored: its length and, for a memo, the column that keys it.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A17")>
Public Interface KfxDataDefinition
    ReadOnly Property Length As Integer
    ReadOnly Property IDField As String
End Interface

''' <summary>A key of a schema table.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A18")>
Public Interface IKfxConstraint
    Inherits IKfxSchemaObject
    ReadOnly Property Type As KfxConstraintType
    ReadOnly Property Table As KfxTable
    ReadOnly Property Field(ByVal lIndex As Integer) As String
    ReadOnly Property FieldCount As Integer
    ReadOnly Property RefTable As String
    ReadOnly Property RefField(ByVal lIndex As Integer) As String
    ReadOnly Property RefFieldCount As Integer
    ReadOnly Property IncludedField(ByVal lIndex As Integer) As String
    ReadOnly Property IncludedFieldCount As Integer
    Function FormatExists(ByVal pDbms As KfxDbms) As String
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A1E")>
Public Interface KfxConstraint
    Inherits IKfxConstraint
End Interface

''' <summary>A named query or procedure of the schema.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A19")>
Public Interface KfxProcedure
    Inherits IKfxSchemaObject
    ReadOnly Property Text As String
    ReadOnly Property ReturnsRows As Boolean
End Interface

''' <summary>A view of the schema.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A1A")>
Public Interface KfxView
    Inherits IKfxSchemaObject
End Interface

''' <summary>A function of the schema.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A1B")>
Public Interface KfxFunction
    Inherits IKfxSchemaObject
End Interface

''' <summary>The DBMS a database is kept in, and the DDL it takes.</summary>
<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A1C")>
Public Interface IKfxDbms
    ReadOnly Property DataArchitecture As KfxDbmsType
    Function GetDataArchitecture() As KfxDbmsType
    Function GetSchemaWithDatabaseVersion(ByVal eVersion As KfxDatabaseVersion, ByVal eServicePack As KfxServicePackNum) As KfxSchema
    Function GetStatsSchemaWithDatabaseVersion(ByVal eVersion As KfxDatabaseVersion, ByVal eServicePack As KfxServicePackNum) As KfxSchema
    ReadOnly Property CreateViewsBeforeFunctions As Boolean
    Function FormatCreateTable(ByVal pTable As KfxTable) As String
    Function FormatAddColumn(ByVal pTable As KfxTable, ByVal pField As KfxField) As String
    Function FormatDropColumn(ByVal pTable As KfxTable, ByVal pField As KfxField) As String
    Function FormatAlterColumn(ByVal pTable As KfxTable, ByVal pField As KfxField) As String
    Function FormatAddConstraint(ByVal pTable As KfxTable, ByVal pConstraint As KfxConstraint) As String
    Function FormatDropConstraint(ByVal pTable As KfxTable, ByVal pConstraint As KfxConstraint) As String
    Function FormatAddConstraintsOnField(ByVal pTable As KfxTable, ByVal pField As KfxField) As String
    Function FormatDropConstraintsOnField(ByVal pTable As KfxTable, ByVal pField As KfxField) As String
    Function FormatDropPrimaryKey(ByVal pTable As KfxTable, ByVal bstrName As String) As String
    Function FormatCreateView(ByVal pView As KfxView) As String
    Function FormatDropView(ByVal pView As KfxView) As String
    Function FormatCreateFunction(ByVal pFunction As KfxFunction) As String
    Function FormatDropFunction(ByVal pFunction As KfxFunction) As String
    Function FormatCreateProcedure(ByVal pProcedure As KfxProcedure) As String
    Function FormatDropProcedure(ByVal pProcedure As KfxProcedure) As String
    Function GenerateCaseInsensitiveIndexes(ByVal pTable As KfxTable) As String()
    Function GetBufferFunctionDefinition(ByVal pTable As KfxTable) As String
End Interface

<ComImport, Guid("5C1E6A3D-0B2A-4F5E-9C41-6A1D2E3F4A1F")>
Public Interface KfxDbms
    Inherits IKfxDbms
End Interface

''' <summary>The version of a database schema.</summary>
Public Interface KfxSchemaVersion
    Property DatabaseVersion As KfxDatabaseVersion
    Property ServicePackNumber As KfxServicePackNum
    Function Compare(ByVal pOther As KfxSchemaVersion) As Integer
End Interface
