' Stand-in for the native IKdoLib type library: its enums, each member under every name the parts use.

''' <summary>Column and parameter data types.</summary>
Public Enum KfxDataType
    kfxUndefined = 0
    eCustom = kfxUndefined
    kdtString = 1
    kfxTYPE_STRING = kdtString
    eText = kdtString
    kdtWChar = kdtString
    kdtChar = kdtString
    kfxDtNchar = kdtString
    eTextSmall = kdtString
    eStatusChar = kdtString
    eAcisRefChar = kdtString
    kdtLongWChar = 2
    kfxTYPE_ALFA_LARGE = kdtLongWChar
    kfxDataText = kdtLongWChar
    kfxDataMemo = kdtLongWChar
    kfxDataCLOB = kdtLongWChar
    kfxDtClob = kdtLongWChar
    KfxFIELD_CHAR38 = 3
    KfxFIELD_CHAR38I = KfxFIELD_CHAR38
    KfxFIELD_CHAR38L = KfxFIELD_CHAR38
    ficKfxDBUniqueID = KfxFIELD_CHAR38
    kdtBool = 4
    kfxTYPE_BOOL = kdtBool
    eBoolean = kdtBool
    KBooleanType = kdtBool
    kdtByte = 5
    kdtShort = 6
    kdtUShort = kdtShort
    kdtLong = 7
    kdtFID = kdtLong
    kdtFloat = 8
    kdtDouble = 9
    kdtDateTime = 10
    kfxTYPE_TIME = kdtDateTime
    eDate = kdtDateTime
    kdtBlob = 11
    kfxTYPE_BLOB = kdtBlob
    KfxAcColTypeBLOB = kdtBlob
    eOleObject = kdtBlob
    ePicture = kdtBlob
End Enum

''' <summary>Database management systems.</summary>
Public Enum KfxDbmsType
    kfxDbmsSQLServer = 0
    kfxDbmsSQL = kfxDbmsSQLServer
    KFXDBMS_TYPE_SQLSERVER = kfxDbmsSQLServer
    KFX_DBMS_TYPE_MSSQL = kfxDbmsSQLServer
    kfxDbmsOracle = 1
    kfxDbOracle = kfxDbmsOracle
    KFXDBMS_TYPE_ORACLE = kfxDbmsOracle
    KFX_DBMS_ORACLE = kfxDbmsOracle
    kfxDbmsDB2 = 2
    kfxDbWebsphere = kfxDbmsDB2
    KFXDBMS_TYPE_DB2 = kfxDbmsDB2
    kKdoDbms_DB2_IBM = kfxDbmsDB2
    kfxDbmsXml = 3
    eKFXDBMS_LOCALTIME = kfxDbmsXml
    kdaMonoTimeZone = kfxDbmsXml
End Enum

''' <summary>What the text of a command is.</summary>
Public Enum CommandType
    Text = 0
    CMD_SQL_TEXT = Text
    CMD_TYPE_SQL = Text
    cmdCmdSQL = Text
    cmdTypeSQL = Text
    comSQL = Text
    ctSelect = Text
    ctSql = Text
    ctSqlQuery = Text
    kCmdSQLStatement = Text
    kdoCmdText = Text
    kdoCmdTypeDefault = Text
    cmdQuery = Text
    cmdQueryNoLock = Text
    kCmdQuery = Text
    kdoCmdFilter = Text
    TextTable = Text
    StoredProcedure = 1
    CMD_PROC = StoredProcedure
    CMD_SPROC = StoredProcedure
    CMD_STORED_PROC = StoredProcedure
    CMD_TYPE_STORED_PROC = StoredProcedure
    KFCOMMANDTYPE_STOREDPROC = StoredProcedure
    KfxCTStoredProcedure = StoredProcedure
    Procedure = StoredProcedure
    adCmdStoredProc = StoredProcedure
    cmStoredProc = StoredProcedure
    cmdCmdSPROC = StoredProcedure
    cmdSP = StoredProcedure
    cmdTypeSP = StoredProcedure
    comStoredProc = StoredProcedure
    ctStoredProcedure = StoredProcedure
    ctStoredProcedureEx = StoredProcedure
    eStoredProc = StoredProcedure
    kCmdStoredProcedure = StoredProcedure
    kdoCMD_STOREDPROC = StoredProcedure
    kdoCMD_STOREDPROCNOREC = StoredProcedure
    kdoCmdProc = StoredProcedure
    kdoCmdSP = StoredProcedure
    kdoCmdStoredProc = StoredProcedure
    kdoCmdTypeSP = StoredProcedure
    kdoProcedure = StoredProcedure
    kfxCmdStoredProcedure = StoredProcedure
    kCmdQueryDef = StoredProcedure
    kdoCmdNamedQuery = StoredProcedure
    cmdExtended = StoredProcedure
    ProcedureTable = StoredProcedure
    TableDirect = 2
    kCMDTypeTable = TableDirect
    ' 042 names these by number: a named query (5), a named procedure whose rows come indexed (9),
    ' and SQL text that is set after the command is made (10).
    NamedQuery = 5
    NamedProcedure = 9
    SqlText = 10
End Enum

''' <summary>Direction of a command parameter.</summary>
Public Enum ParameterType
    Input = 0
    INPUT_PARAM = Input
    KfxPTInput = Input
    PARAM_IN = Input
    PARM_INPUT = Input
    cmParamInput = Input
    cmdInput = Input
    eParamTypeInput = Input
    kParamInput = Input
    kParameterInput = Input
    kParameterCharacter = Input
    kd_PARAMETER_INPUT = Input
    kdoPARAM_INPUT = Input
    kdoParamInput = Input
    kdoParameterTypeInput = Input
    kfxParamIn = Input
    ptInput = Input
    ptNoConversion = Input
    Output = 1
    OUT_PARAM = Output
    cmdOutput = Output
    comOutput = Output
    kdoParameterTypeOutput = Output
    ptOutput = Output
    InputOutput = 2
    PARAM_INOUT = InputOutput
    ReturnValue = 3
    kCdoParamTypeReturnValue = ReturnValue
    kParamReturnValue = ReturnValue
End Enum

''' <summary>Kinds of named locks.</summary>
Public Enum SemaphoreType
    SemaphoreTypeExplicit = 0
    kdoSemaphoreOther = SemaphoreTypeExplicit
    kkServerWideLock = SemaphoreTypeExplicit
    kdoExclusiveNoShare = SemaphoreTypeExplicit
    adSemFile = SemaphoreTypeExplicit
    SEMAPHORE_TYPE_POLLING = SemaphoreTypeExplicit
    MultiProcessLicenseSync = SemaphoreTypeExplicit
    SemTypeBCOldImportSingleton = SemaphoreTypeExplicit
    kdoSemaphoreBatchDef = 1
    krCaptureBatch = 2
    krScanBatch = krCaptureBatch
    ACISSemBatch = krCaptureBatch
    SemaphoreType_DynamicDocumentBatch = krCaptureBatch
    semaphoreType_NestedDynamicDocumentBatch = krCaptureBatch
End Enum

''' <summary>Shared auto-number series.</summary>
Public Enum AutoNumberType
    ACS = 0
    BCS_ACS = 1
End Enum

''' <summary>Service pack levels of a schema version, numbered as the upgraders number them (11.2 FP1 is 35 / 1).</summary>
Public Enum KfxServicePackNum
    kdfSPNumAcRT = 0
    kdfSPNumCurrent = 1
    SP3_FP13 = 3
    v10_2_FP4 = 4
End Enum

''' <summary>Schema versions, numbered as the upgraders number them: 29 is 9.0, 32 is 10.2, 35 is 11.2, the current one.</summary>
Public Enum KfxDatabaseVersion
    KfxDBVersionUnknown = 0
    Version29 = 29
    v10_2_2 = 32
    kdbVersionBaseSp1 = 35
End Enum

''' <summary>Kinds of table constraints.</summary>
Public Enum KfxConstraintType
    kfxUnknownConstraintType = 0
    kfxConstrOther = kfxUnknownConstraintType
    kfxPrimary = 1
    kfxConstrPrimaryKey = kfxPrimary
    KfxCONST_PRIMARYKEY = kfxPrimary
    KfxCONST_ACPRIMARYKEY = kfxPrimary
    kfxForeignKey = 2
    KfxCONST_FOREIGNKEY = kfxForeignKey
    KfxCONST_ACFOREIGNKEY = kfxForeignKey
    kfxIndex = 3
    KfxCONST_INDEXNAME = kfxIndex
    kfxForeignKeyIndex = 4
    kfxConstrDoNotGenerate = 5
End Enum

''' <summary>Flags of a schema field.</summary>
<Flags>
Public Enum KfxFieldFlag
    None = 0
    KFX_FIELD_PRIMARY_KEY = 1
    kfieldPrimary = KFX_FIELD_PRIMARY_KEY
    KFX_FIELD_NATURAL_KEY = 2
    kfieldNatural = KFX_FIELD_NATURAL_KEY
    KFX_FIELD_NATURAL_KEY_LINK = 4
    kfieldNaturalKeyLink = KFX_FIELD_NATURAL_KEY_LINK
    KFX_FIELD_INDEXED_PARENT = 8
    kfieldIndexedParentKey = KFX_FIELD_INDEXED_PARENT
    KFX_FIELD_ORDERBY = 16
    kfieldOrderBy = KFX_FIELD_ORDERBY
    KFX_FIELD_PRESERVE_PK = 32
    kfieldPreservePrimaryKey = KFX_FIELD_PRESERVE_PK
    KFX_FIELD_IGNORE = 64
    kfieldIgnore = KFX_FIELD_IGNORE
    KFX_FIELD_EDDM_FILTER = 128
    kfieldFilter = KFX_FIELD_EDDM_FILTER
    KFX_FIELD_NOT_UPDATABLE = 256
    KFX_FIELD_READONLY = 512
    KFX_FIELD_AUTONUMBER = 1024
End Enum

''' <summary>Flags of a schema table.</summary>
<Flags>
Public Enum KfxTableFlag
    None = 0
    KFX_TABLE_ROOT = 1
    KFX_TABLE_READONLY = 2
    ktableReadOnly = KFX_TABLE_READONLY
    KFX_TABLE_MEMORY_ONLY = 4
    KFX_TABLE_PRESERVE_KEY = 8
    KFX_TABLE_REPLACE_ALL = 16
    KFX_TABLE_EDDM_CONVERT = 32
    KFX_TABLE_EDDM_EXPORT = 64
    KFX_TABLE_EDDM_IMPORT = 128
    KFX_TABLE_EDDM_NEWROW = 256
End Enum

''' <summary>How a null value of a field is stored.</summary>
Public Enum KfxNullType
    KFX_NULLTYPE_NULL = 0
    KFX_NULLTYPE_ZEROLENGTH = 1
End Enum

''' <summary>The tree a root table heads.</summary>
Public Enum KfxTableRootType
    KfxRootNone = 0
    KfxRootBatchClass = 1
    KfxRootBatch = 2
End Enum

''' <summary>Kinds of ACIS XML documents.</summary>
Public Enum KdoAcisXmlType
    acisXmlTypeBatch = 0
    kd_ACIS_XML_BATCH = acisXmlTypeBatch
    kd_ACIS_XML_BATCHDEF = 1
    kdoAcisXmlTypeBc2View = 2
End Enum



