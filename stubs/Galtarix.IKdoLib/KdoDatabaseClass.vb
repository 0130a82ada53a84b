' Stand-in for the native IKdoLib KdoDatabase: a suite database kept by the data layer's XML engine (Galtarix.ObroVia), made from the schema data file.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports Galtarix.IObroVia
Imports XmlConnection = Galtarix.ObroVia.Dbms.Xml.Connection

<ComVisible(True), ProgId("IKdoLib.KdoDatabase"), ClassInterface(ClassInterfaceType.None)>
Public Class KdoDatabaseClass
    Implements KdoDatabase

    Private m_strFile As String
    Private m_strName As String = ""
    Private m_bCacheRecordsets As Boolean
    Private m_bDisabledResourceLookup As Boolean
    Private m_bUpdateNotAllowed As Boolean
    Private m_nTimeoutMinutes As Integer

#Region "Open and close"
    ''' <summary>The data layer's connection; raises when the database is not open.</summary>
    Friend ReadOnly Property Connection As XmlConnection
        Get
            If m_strFile Is Nothing Then Throw New InvalidOperationException("The database is not open.")
            Return KdoEngine.Connection(m_strFile)
        End Get
    End Property

    ''' <summary>
    ''' Work on the database that no other process may come between (a statement, reads and the changes made
    ''' of them), ended by Dispose; what it reads is what the file holds now.
    ''' </summary>
    Friend Function Hold() As IDisposable
        If m_strFile Is Nothing Then Throw New InvalidOperationException("The database is not open.")
        Return KdoEngine.Hold(m_strFile)
    End Function

    Private Sub OpenFile(ByVal strFile As String, ByVal bCreate As Boolean)
        If m_strFile IsNot Nothing Then Close()
        KdoEngine.Connect(strFile, bCreate)
        m_strFile = strFile
    End Sub

    ''' <summary>Opens the system database; the first open makes it from the schema data file.</summary>
    Public Sub Open() Implements IKdoDatabase.Open
        OpenFile(KdoEngine.SystemDatabaseFile, True)
    End Sub

    Public Sub OpenWithName(ByVal strName As String) Implements IKdoDatabase.OpenWithName
        Open()
        m_strName = strName
    End Sub

    Public Sub OpenAdmin() Implements IKdoDatabase.OpenAdmin
        Open()
    End Sub

    Public Sub OpenAdminWithName(ByVal strName As String) Implements IKdoDatabase.OpenAdminWithName
        OpenWithName(strName)
    End Sub

    Public Sub OpenExclusive() Implements IKdoDatabase.OpenExclusive
        KdoEngine.CheckNotInUseElsewhere(KdoEngine.SystemDatabaseFile)
        Open()
    End Sub

    Public Sub OpenAdminExclusive() Implements IKdoDatabase.OpenAdminExclusive
        Open()
    End Sub

    Public Sub OpenForUpgrade() Implements IKdoDatabase.OpenForUpgrade
        Open()
    End Sub

    ''' <summary>Creates the system database from the schema data file and opens it.</summary>
    Public Sub Create() Implements IKdoDatabase.Create
        CreateEmptyDb()
        Open()
    End Sub

    Public Sub CreateEmptyDb() Implements IKdoDatabase.CreateEmptyDb
        KdoEngine.CreateFile(KdoEngine.SystemDatabaseFile)
    End Sub

    Public Sub OpenEmptyDb(Optional ByVal vbExclusive As Boolean = True, Optional ByVal vbReadOnly As Boolean = True) Implements IKdoDatabase.OpenEmptyDb
        OpenFile(KdoEngine.SystemDatabaseFile, False)
    End Sub

    ''' <summary>Deletes the system database file.</summary>
    Public Sub Delete() Implements IKdoDatabase.Delete
        If m_strFile IsNot Nothing Then Close()
        File.Delete(KdoEngine.SystemDatabaseFile)
    End Sub

    Public Sub Close() Implements IKdoDatabase.Close
        If m_strFile IsNot Nothing Then
            If Connection.IsInTransaction() Then RollbackTransaction()
            KdoEngine.Disconnect(m_strFile)
            m_strFile = Nothing
            m_nBatchID = 0
        End If
    End Sub

    Public Sub Terminate() Implements IKdoDatabase.Terminate
        Close()
    End Sub

    Public ReadOnly Property IsOpen As Boolean Implements IKdoDatabase.IsOpen
        Get
            Return m_strFile IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IKdoDatabase.Name
        Get
            Return m_strName
        End Get
    End Property

    Public WriteOnly Property ActivatePassword As String Implements IKdoDatabase.ActivatePassword
        Set(ByVal value As String)
        End Set
    End Property
#End Region

#Region "Transactions and statements"
    ''' <summary>No other process works on the database from the begin of a transaction to its commit or rollback.</summary>
    Public Sub BeginTransaction() Implements IKdoDatabase.BeginTransaction
        Dim oHold As IDisposable = Hold()
        Try
            Connection.BeginTransaction()
        Catch
            oHold.Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>Ends the hold that the transaction's begin took, once the transaction has ended.</summary>
    Private Sub EndTransaction(ByVal strFile As String)
        If Not KdoEngine.Connection(strFile).IsInTransaction() Then KdoEngine.Leave(strFile)
    End Sub

    Public Sub BeginTransactionUpdateOnlyOnce() Implements IKdoDatabase.BeginTransactionUpdateOnlyOnce
        BeginTransaction()
    End Sub

    Public Sub BeginTransactionWithoutRetries() Implements IKdoDatabase.BeginTransactionWithoutRetries
        BeginTransaction()
        Connection.TransactionCacheRetryEnabled = False
    End Sub

    Public Sub BeginTransactionWithoutPartialFlush(Optional ByVal bWithRetries As Boolean = True) Implements IKdoDatabase.BeginTransactionWithoutPartialFlush
        If bWithRetries Then BeginTransaction() Else BeginTransactionWithoutRetries()
    End Sub

    ''' <summary>Commits and writes the database file.</summary>
    Public Sub CommitTransaction() Implements IKdoDatabase.CommitTransaction
        Dim strFile As String = m_strFile
        Dim bInTransaction As Boolean = Connection.IsInTransaction()
        Try
            Connection.CommitTransaction()
            Connection.Close()
        Finally
            If bInTransaction Then EndTransaction(strFile)
        End Try
    End Sub

    Public Sub RollbackTransaction() Implements IKdoDatabase.RollbackTransaction
        Dim strFile As String = m_strFile
        Dim bInTransaction As Boolean = Connection.IsInTransaction()
        Try
            Connection.RollbackTransaction()
        Finally
            If bInTransaction Then EndTransaction(strFile)
        End Try
    End Sub

    Public ReadOnly Property IsInTransaction As Boolean Implements IKdoDatabase.IsInTransaction
        Get
            Return Connection.IsInTransaction()
        End Get
    End Property

    Public Sub FlushTransactionCache() Implements IKdoDatabase.FlushTransactionCache
        Connection.FlushTransactionCache()
    End Sub

    ''' <summary>
    ''' Runs one INSERT, UPDATE, DELETE or data definition statement and returns the number of the rows it
    ''' changed (0 for one that a transaction holds until its commit); outside a transaction the file is written at once.
    ''' </summary>
    Public Function Execute(ByVal bstrSQL As String, Optional ByVal bWantReturn As Boolean = True) As Integer Implements IKdoDatabase.Execute
        If m_bUpdateNotAllowed Then Throw New InvalidOperationException("Updates are not allowed on this database.")
        Using Hold()
            Dim nResult As Integer = Connection.Execute(bstrSQL, bWantReturn)
            If Not Connection.IsInTransaction() Then Connection.Close()
            Return nResult
        End Using
    End Function

    Public Function ExecuteCommand(ByVal pCommand As KdoCommand, Optional ByVal bWantReturn As Boolean = True) As Integer Implements IKdoDatabase.ExecuteCommand
        Return pCommand.Execute(bWantReturn)
    End Function

    Public Function GetNewCommand(ByVal pszCommand As String, Optional ByVal eType As CommandType = 0) As KdoCommand Implements IKdoDatabase.GetNewCommand
        Dim oCommand As New KdoCommandClass()
        oCommand.Database = Me
        oCommand.Command = pszCommand
        oCommand.CommandType = eType
        Return oCommand
    End Function

    ''' <summary>The rows of a SELECT of the engine.</summary>
    Public Function OpenRecordset(ByVal bstrSQL As String) As KdoRecordset Implements IKdoDatabase.OpenRecordset
        Using Hold()
            Return New KdoRecordsetClass(Me, Connection.GetDataReader(bstrSQL), KdoRecordsetClass.TableOf(bstrSQL), bstrSQL)
        End Using
    End Function

    Public Function OpenTable(ByVal bstrTable As String) As KdoRecordset Implements IKdoDatabase.OpenTable
        Return OpenRecordset("SELECT * FROM " & bstrTable)
    End Function

    ''' <summary>A recordset of the table for new rows only: it holds none of the rows there are.</summary>
    Public Function OpenTableForInsert(ByVal bstrTable As String) As KdoRecordset Implements IKdoDatabase.OpenTableForInsert
        Return OpenRecordset("SELECT * FROM " & bstrTable & " WHERE 1 = 0")
    End Function

    Public Function OpenBufferedTable(ByVal bstrTable As String) As KdoRecordset Implements IKdoDatabase.OpenBufferedTable
        Return OpenTable(bstrTable)
    End Function

    Public Function OpenCommandRecordset(ByVal pCommand As KdoCommand) As KdoRecordset Implements IKdoDatabase.OpenCommandRecordset
        Return pCommand.OpenRecordset()
    End Function

    ''' <summary>The rows of a named procedure of the schema.</summary>
    Public Function OpenView(ByVal bstrView As String) As KdoRecordset Implements IKdoDatabase.OpenView
        Return GetNewCommand(bstrView, CommandType.StoredProcedure).OpenRecordset()
    End Function

    ''' <summary>The value as a SQL literal of the engine.</summary>
    Public Function FormatValue(ByVal bstrTable As String, ByVal bstrField As String, ByVal varValue As Object) As String Implements IKdoDatabase.FormatValue
        Return KdoEngine.FormatLiteral(Connection, varValue)
    End Function

    Public Function FormatCommandValue(ByVal strTable As String, ByVal strField As String, ByVal oValue As Object, ByVal oCommand As KdoCommand) As String Implements IKdoDatabase.FormatCommandValue
        Return FormatValue(strTable, strField, oValue)
    End Function

    ''' <summary>"field = value" for a value that FormatValue has formatted.</summary>
    Public Function CreateWhereComparison(ByVal bstrTable As String, ByVal bstrField As String, ByVal bstrValue As String) As String Implements IKdoDatabase.CreateWhereComparison
        Return bstrField & " = " & bstrValue
    End Function

    Public ReadOnly Property SupportsJoins As Boolean Implements IKdoDatabase.SupportsJoins
        Get
            Return Connection.SupportsJoins
        End Get
    End Property
#End Region

#Region "Schema"
    Public ReadOnly Property Schema As KfxSchema Implements IKdoDatabase.Schema
        Get
            Return KfxSchemaClass.Default
        End Get
    End Property

    Public Sub PopulateSchema() Implements IKdoDatabase.PopulateSchema
    End Sub

    ''' <summary>The schema version the database is at, kept in its DatabaseVars row.</summary>
    Public Function ReadSchemaVersion() As KfxSchemaVersion Implements IKdoDatabase.ReadSchemaVersion
        Dim oReader As IDorvolinDataReader = Connection.GetDataReader("SELECT VersionNumber, ServicePackNum FROM DatabaseVars WHERE PublishedBatchDefID = 0")
        Dim oVersion As New KfxSchemaVersionClass()
        oVersion.DatabaseVersion = CType(CInt(oReader.GetFieldValue(0)), KfxDatabaseVersion)
        oVersion.ServicePackNumber = CType(CInt(oReader.GetFieldValue(1)), KfxServicePackNum)
        Return oVersion
    End Function

    ''' <summary>The schema version of the schema data file: its DatabaseVars row.</summary>
    Public ReadOnly Property CurrentSchemaVersion As KfxSchemaVersion Implements IKdoDatabase.CurrentSchemaVersion
        Get
            Dim oRow As System.Data.DataRow = CType(KfxSchemaClass.Default.Table("DatabaseVars"), KfxTableClass).CreateDataTable().Rows(0)
            Dim oVersion As New KfxSchemaVersionClass()
            oVersion.DatabaseVersion = CType(CInt(oRow("VersionNumber")), KfxDatabaseVersion)
            oVersion.ServicePackNumber = CType(CInt(oRow("ServicePackNum")), KfxServicePackNum)
            Return oVersion
        End Get
    End Property

    Public ReadOnly Property DatabaseServicePackNum As KfxServicePackNum Implements IKdoDatabase.DatabaseServicePackNum
        Get
            Return KfxServicePackNum.kdfSPNumCurrent
        End Get
    End Property

    ''' <summary>The database version of the data under a root: the DatabaseVersion that the schema gives the root.</summary>
    Public ReadOnly Property SchemaVersion(ByVal bstrRootTable As String) As Integer Implements IKdoDatabase.SchemaVersion
        Get
            Dim oTable As KfxTable = KfxSchemaClass.Default.Table(bstrRootTable)
            Dim oField As KfxField = If(oTable Is Nothing, Nothing, oTable.Field("DatabaseVersion"))
            Return If(oField Is Nothing OrElse IsDBNull(oField.DefaultValue), 0, CInt(oField.DefaultValue))
        End Get
    End Property

    Public ReadOnly Property Dbms As KfxDbms Implements IKdoDatabase.Dbms
        Get
            Return New KfxDbmsClass()
        End Get
    End Property
#End Region

#Region "Semaphores and auto numbers"
    Public Function GetSemaphore(ByVal eType As SemaphoreType, Optional ByVal varID As Object = Nothing) As KdoSemaphore Implements IKdoDatabase.GetSemaphore
        Dim oSemaphore As New KdoSemaphoreClass()
        oSemaphore.Create(Me, eType, varID, "")
        Return oSemaphore
    End Function

    ''' <summary>Semaphores of the type still held by processes of this machine that have ended.</summary>
    Private Function AbandonedSemaphores(ByVal eType As SemaphoreType) As List(Of String)
        Dim oNames As New List(Of String)
        Dim oReader As IDorvolinDataReader = Connection.GetDataReader("SELECT SemaphoreName, OwnerToken FROM Semaphore WHERE SemaphoreType = " & CInt(eType))
        While Not oReader.IsEOF()
            If KdoSemaphoreClass.IsAbandoned(CStr(oReader.GetFieldValue(1))) Then oNames.Add(CStr(oReader.GetFieldValue(0)))
            oReader.MoveNextRow()
        End While
        Return oNames
    End Function

    Public ReadOnly Property AbandonedSemaphoreCount(ByVal eType As SemaphoreType) As Integer Implements IKdoDatabase.AbandonedSemaphoreCount
        Get
            Return AbandonedSemaphores(eType).Count
        End Get
    End Property

    Public ReadOnly Property AbandonedSemaphore(ByVal lIndex As Integer) As String Implements IKdoDatabase.AbandonedSemaphore
        Get
            Dim oNames As New List(Of String)
            For Each eType As SemaphoreType In [Enum].GetValues(GetType(SemaphoreType))
                For Each strName As String In AbandonedSemaphores(eType)
                    If Not oNames.Contains(strName) Then oNames.Add(strName)
                Next
            Next
            Return oNames(lIndex)
        End Get
    End Property

    Public Function GetNextSharedAutoNumber(ByVal eType As AutoNumberType) As Integer Implements IKdoDatabase.GetNextSharedAutoNumber
        Return IncrementNextSharedAutoNumber(eType, 1)
    End Function

    ''' <summary>Reserves lIncrementBy numbers of the series and returns the first of them.</summary>
    Public Function IncrementNextSharedAutoNumber(ByVal eType As AutoNumberType, ByVal lIncrementBy As Integer) As Integer Implements IKdoDatabase.IncrementNextSharedAutoNumber
        Using Hold()
            Dim oReader As IDorvolinDataReader = Connection.GetDataReader("SELECT NextID FROM AutoNumber WHERE Type = " & CInt(eType) & " AND ColumnName = ''")
            Dim nNext As Integer = If(oReader.IsEOF(), 1, CInt(oReader.GetFieldValue(0)))
            SetNextSharedAutoNumber("NextID", eType, nNext + lIncrementBy)
            Return nNext
        End Using
    End Function

    Public Sub SetNextSharedAutoNumber(ByVal bstrColumnName As String, ByVal eType As AutoNumberType, ByVal lValue As Integer) Implements IKdoDatabase.SetNextSharedAutoNumber
        Execute("UPDATE AutoNumber SET NextID = " & lValue & " WHERE Type = " & CInt(eType) & " AND ColumnName = ''", False)
    End Sub

    Public Sub OpenAutoNumber(ByVal eType As AutoNumberType, ByVal lBatchID As Integer) Implements IKdoDatabase.OpenAutoNumber
    End Sub

    Public Sub CloseAutoNumber(ByVal eType As AutoNumberType, ByVal lParentID As Integer) Implements IKdoDatabase.CloseAutoNumber
    End Sub
#End Region

#Region "Settings"
    Public Property CacheRecordsets As Boolean Implements IKdoDatabase.CacheRecordsets
        Get
            Return m_bCacheRecordsets
        End Get
        Set(ByVal value As Boolean)
            m_bCacheRecordsets = value
        End Set
    End Property

    Public Sub ClearRecordsetCache() Implements IKdoDatabase.ClearRecordsetCache
    End Sub

    Public Property DisabledResourceLookup As Boolean Implements IKdoDatabase.DisabledResourceLookup
        Get
            Return m_bDisabledResourceLookup
        End Get
        Set(ByVal value As Boolean)
            m_bDisabledResourceLookup = value
        End Set
    End Property

    Public Property UpdateNotAllowed As Boolean Implements IKdoDatabase.UpdateNotAllowed
        Get
            Return m_bUpdateNotAllowed
        End Get
        Set(ByVal value As Boolean)
            m_bUpdateNotAllowed = value
        End Set
    End Property

    Public Sub SetTimeout(ByVal nTimeoutMinutes As Integer) Implements IKdoDatabase.SetTimeout
        m_nTimeoutMinutes = nTimeoutMinutes
    End Sub

    ''' <summary>Page licensing answers a licence challenge; like the licence stand-ins, this one refuses it.</summary>
    Public Function SetPUtil(ByVal x As Integer) As Boolean Implements IKdoDatabase.SetPUtil
        Return False
    End Function

    Public Sub SetUtilityMode(ByVal bUtilityMode As Boolean) Implements IKdoDatabase.SetUtilityMode
    End Sub

    Public WriteOnly Property USGCBPasswordCompliant As Boolean Implements IKdoDatabase.USGCBPasswordCompliant
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>The system database holds all tables, not the statistics tables alone.</summary>
    Public ReadOnly Property IsStatsDatabaseOnly As Boolean Implements IKdoDatabase.IsStatsDatabaseOnly
        Get
            Return False
        End Get
    End Property

    Public WriteOnly Property DisableBackgroundWorker As Boolean Implements IKdoDatabase.DisableBackgroundWorker
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public WriteOnly Property OutputCommandToText As Boolean Implements IKdoDatabase.OutputCommandToText
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public ReadOnly Property OutputCommandTextFile As String Implements IKdoDatabase.OutputCommandTextFile
        Get
            Return ""
        End Get
    End Property

    Public Sub DisableUseCachedSQLServerVersion() Implements IKdoDatabase.DisableUseCachedSQLServerVersion
    End Sub

    Public Sub ReInitCustomProcCache() Implements IKdoDatabase.ReInitCustomProcCache
    End Sub

    Public Sub UpdateOnlyOnce() Implements IKdoDatabase.UpdateOnlyOnce
    End Sub

    Public Sub SetKdoDatabase(ByRef pKdoDatabase As Object) Implements IKdoDatabase.SetKdoDatabase
        Dim oOther As KdoDatabaseClass = DirectCast(pKdoDatabase, KdoDatabaseClass)
        OpenFile(oOther.m_strFile, False)
        m_strName = oOther.m_strName
    End Sub
#End Region

#Region "Engine jobs the stand-in does not do"
    Public Sub BackupExistingDatabase() Implements IKdoDatabase.BackupExistingDatabase
        Throw KdoEngine.NotInStandIn("BackupExistingDatabase")
    End Sub

    Public Function Check() As Object Implements IKdoDatabase.Check
        Throw KdoEngine.NotInStandIn("Check")
    End Function

    Public Sub Compact() Implements IKdoDatabase.Compact
        KdoEngine.Rewrite(m_strFile, False)
    End Sub

    Public Sub CreateBatch(ByVal pAcSysDb As KdoDatabase, ByVal lBatchDefID As Integer, ByVal lExternalBatchID As Integer, ByVal bstrBatchName As String) Implements IKdoDatabase.CreateBatch
        Throw KdoEngine.NotInStandIn("CreateBatch")
    End Sub

    ''' <summary>Makes the template database that publishing copies, PubType.xml in the local PubTypes folder.</summary>
    Public Sub CreatePubTypeTemplate() Implements IKdoDatabase.CreatePubTypeTemplate
        KdoEngine.CreateFile(Path.Combine(Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.LocalPath, "PubTypes"), "PubType.xml"))
    End Sub

    Public Sub CreatePubTypes(ByVal lBatchDefID As Integer) Implements IKdoDatabase.CreatePubTypes
        Throw KdoEngine.NotInStandIn("CreatePubTypes")
    End Sub

    ' The named procedures of the XML engine are those of the schema data file; none is made in the database.
    Public Sub CreatePublishStoredProcedure(ByVal pSchema As KfxSchema) Implements IKdoDatabase.CreatePublishStoredProcedure
    End Sub

    ' The XML engine runs no triggers and the schema data file defines none.
    Public Sub CreateTriggers(ByVal pSchema As KfxSchema) Implements IKdoDatabase.CreateTriggers
    End Sub

    Public Sub CreateWithConfig(ByVal bstrConfig As String) Implements IKdoDatabase.CreateWithConfig
        Throw KdoEngine.NotInStandIn("CreateWithConfig")
    End Sub

    Public Sub CreateWithConfig2(ByVal bstrConfig As String, ByVal vbAscentCaptureDB As Boolean) Implements IKdoDatabase.CreateWithConfig2
        Throw KdoEngine.NotInStandIn("CreateWithConfig2")
    End Sub

    Public Sub DeletePubTypes(ByVal lBatchDefID As Integer) Implements IKdoDatabase.DeletePubTypes
        Throw KdoEngine.NotInStandIn("DeletePubTypes")
    End Sub

    Public Sub DisablePasswordSecurityPolicy() Implements IKdoDatabase.DisablePasswordSecurityPolicy
        Throw KdoEngine.NotInStandIn("DisablePasswordSecurityPolicy")
    End Sub

    ' The XML engine runs no triggers and the schema data file defines none.
    Public Sub DropTriggers(ByVal pSchema As KfxSchema) Implements IKdoDatabase.DropTriggers
    End Sub

    Public Function GetBlobs(ByVal bstrTable As String, ByVal lParentID As Integer) As String Implements IKdoDatabase.GetBlobs
        Throw KdoEngine.NotInStandIn("GetBlobs")
    End Function

    ''' <summary>The schema data file is the one schema, whatever DBMS it is asked for.</summary>
    Public Function GetDbmsSchema(ByVal eType As KfxDbmsType) As KfxSchema Implements IKdoDatabase.GetDbmsSchema
        Return Schema
    End Function

    Public Function GetFieldDefsByTableName(ByVal bstrTable As String) As KdoFieldDefArray Implements IKdoDatabase.GetFieldDefsByTableName
        Throw KdoEngine.NotInStandIn("GetFieldDefsByTableName")
    End Function

    Public Function GetSchemaDump() As Object Implements IKdoDatabase.GetSchemaDump
        Throw KdoEngine.NotInStandIn("GetSchemaDump")
    End Function

    ''' <summary>A database made from the schema data file already holds its default rows (site, auto numbers, versions).</summary>
    Public Sub InitDefaultValues() Implements IKdoDatabase.InitDefaultValues
        If Not IsOpen Then Throw New InvalidOperationException("The database is not open.")
    End Sub

    ''' <summary>Opens the configured system database; one of the data layer needs no tables added: it was made from the schema data file.</summary>
    Public Sub InitializeExistingDatabase() Implements IKdoDatabase.InitializeExistingDatabase
        If Not IsOpen Then Open()
    End Sub

    Public Sub OpenExistingConnection(ByVal eConnectionType As Galtarix.IKfxDb.KfxConnectionTypeEnum, ByVal varConnection As Object, Optional ByVal bInTransaction As Boolean = True) Implements IKdoDatabase.OpenExistingConnection
        Throw KdoEngine.NotInStandIn("OpenExistingConnection")
    End Sub

    Public Sub OpenOldAdmin(ByVal bstrFilename As String, ByVal eVersion As Galtarix.IKfxDb.ACVersionsEnum) Implements IKdoDatabase.OpenOldAdmin
        Throw KdoEngine.NotInStandIn("OpenOldAdmin")
    End Sub

    Public Sub OpenOldBatch(ByVal pOldSysDb As KdoDatabase, ByVal lOldBatchID As Integer) Implements IKdoDatabase.OpenOldBatch
        Throw KdoEngine.NotInStandIn("OpenOldBatch")
    End Sub

    Public Sub OpenOldBatchCat(ByVal bstrPath As String) Implements IKdoDatabase.OpenOldBatchCat
        Throw KdoEngine.NotInStandIn("OpenOldBatchCat")
    End Sub

    Public Sub OpenOldBatchMdb(ByVal bstrFilename As String, ByVal eVersion As Galtarix.IKfxDb.ACVersionsEnum) Implements IKdoDatabase.OpenOldBatchMdb
        Throw KdoEngine.NotInStandIn("OpenOldBatchMdb")
    End Sub

    Public Sub OpenOldStats(ByVal bstrFilename As String, ByVal eVersion As Galtarix.IKfxDb.ACVersionsEnum) Implements IKdoDatabase.OpenOldStats
        Throw KdoEngine.NotInStandIn("OpenOldStats")
    End Sub

    Public Sub OpenPubTypes(ByVal lBatchDefID As Integer) Implements IKdoDatabase.OpenPubTypes
        Throw KdoEngine.NotInStandIn("OpenPubTypes")
    End Sub

    Public Sub OpenWithConfig(ByVal bstrConfig As String) Implements IKdoDatabase.OpenWithConfig
        Throw KdoEngine.NotInStandIn("OpenWithConfig")
    End Sub

    Public Sub OpenXmlFiles(ByVal bstrFilename As String, ByVal bstrFileName2 As String) Implements IKdoDatabase.OpenXmlFiles
        Throw KdoEngine.NotInStandIn("OpenXmlFiles")
    End Sub

    Public Sub PutBlobs(ByVal bstrTable As String, ByVal bstrFolder As String, ByVal lParentID As Integer) Implements IKdoDatabase.PutBlobs
        Throw KdoEngine.NotInStandIn("PutBlobs")
    End Sub

    Public Sub RecoverBatch(ByVal lExternalBatchID As Integer) Implements IKdoDatabase.RecoverBatch
        Throw KdoEngine.NotInStandIn("RecoverBatch")
    End Sub

    Public Sub Repair() Implements IKdoDatabase.Repair
        KdoEngine.Rewrite(m_strFile, True)
    End Sub

    Public Sub RepairACSystem() Implements IKdoDatabase.RepairACSystem
        Throw KdoEngine.NotInStandIn("RepairACSystem")
    End Sub

    Public Sub UpdateSchemaVersion(ByVal pSchemaVersion As KfxSchemaVersion) Implements IKdoDatabase.UpdateSchemaVersion
        Execute("UPDATE DatabaseVars SET VersionNumber = " & CInt(pSchemaVersion.DatabaseVersion) & ", ServicePackNum = " & CInt(pSchemaVersion.ServicePackNumber) & " WHERE PublishedBatchDefID = 0", False)
    End Sub

    ' Database users and roles exist only on a DBMS server; the standard database has none to set up.
    Public Sub InitSecurityObjects() Implements IKdoDatabase.InitSecurityObjects
    End Sub

    Public Sub CompleteChangingSecurityObjects() Implements IKdoDatabase.CompleteChangingSecurityObjects
    End Sub

    ''' <summary>Gives each recognition profile that has none the OmniPage engine's settings row, with its defaults.</summary>
    Public Sub InsertOmniPageRecogOptDefaults() Implements IKdoDatabase.InsertOmniPageRecogOptDefaults
        Execute("INSERT INTO OmniPageRecogOpt (RecogOptID) SELECT RecogOptID FROM RecogOpt WHERE RecogOptID NOT IN (SELECT RecogOptID FROM OmniPageRecogOpt)", False)
    End Sub

    ''' <summary>Adds the read-only recognition profile that puts the recognized text under the image of a PDF, unless it is there.</summary>
    Public Sub InsertPDFTextUnderImageProfile() Implements IKdoDatabase.InsertPDFTextUnderImageProfile
        Dim oCommand As KdoCommand = GetNewCommand("SELECT COUNT(*) AS Profiles FROM RecogOpt WHERE Name = @Name")
        oCommand.AddParameter("Name", "PDF Text Under Image")
        If CInt(oCommand.OpenRecordset().FieldValue(0)) > 0 Then Return
        oCommand.Command = "SELECT MAX(RecogOptID) AS LastID FROM RecogOpt"
        Dim oLast As Object = oCommand.OpenRecordset().FieldValue(0)
        oCommand.AddParameter("ID", If(IsDBNull(oLast), 1, CInt(oLast) + 1))
        oCommand.Command = "INSERT INTO RecogOpt (RecogOptID, Name, ReadOnly, PublishedBatchDefID) VALUES (@ID, @Name, 1, 0)"
        oCommand.Execute(False)
        oCommand.Command = "INSERT INTO AbbyyRecogOpt (RecogOptID, ReadOnly) VALUES (@ID, 1)"
        oCommand.Execute(False)
    End Sub
#End Region
End Class
