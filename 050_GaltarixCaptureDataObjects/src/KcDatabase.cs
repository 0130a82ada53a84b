/*
 * Wraps an IKdoDatabase behind the same interface and adds IDisposable, so callers can release the
 * underlying COM object at a point they choose. Apart from SetTimeout, which always throws, and
 * SetKdoDatabase, which passes a local copy of its argument, every interface member forwards its
 * arguments to m_oDatabase and returns its result unchanged. Objects returned by the wrapped
 * database, such as recordsets, commands and semaphores, are passed back as they are. The wrapper
 * keeps no reference to them, and Dispose releases only the wrapped database.
 */
using System;
using System.Runtime.InteropServices;

namespace Galtarix.CaptureDataObjects
{
	public class KcDatabase : Galtarix.IKdoLib.IKdoDatabase, IDisposable
	{
		/// <summary>
		/// The ref parameter is only read. The caller's variable still points at the same object,
		/// which this wrapper's Dispose will release.
		/// </summary>
		public KcDatabase(
			ref  Galtarix.IKdoLib.IKdoDatabase   oDatabase  )
		{
			m_oDatabase = oDatabase;
		}

		/// <summary>
		/// Overload for the class type KdoDatabase, held through its IKdoDatabase interface in the
		/// same way as the other constructor.
		/// </summary>
		public KcDatabase(
			ref Galtarix.IKdoLib.KdoDatabase    oDatabase  )
		{
			m_oDatabase = oDatabase;
		}

		#region IKdoDatabase Members

		public void AcisSetNewBatchID(
			int lBatchID )
		{
			m_oDatabase.AcisSetNewBatchID( lBatchID );
		}

		/// <summary>
		/// Write-only: there is no getter, so a value set here cannot be read back through the
		/// wrapper.
		/// </summary>
		public string ActivatePassword
		{
			set
			{
				m_oDatabase.ActivatePassword = value;
			}
		}

		public void BackupExistingDatabase()
		{
			m_oDatabase.BackupExistingDatabase(); 
		}

		/// <summary>
		/// Like the other Begin variants, CommitTransaction and RollbackTransaction, this keeps no
		/// transaction state in the wrapper. IsInTransaction reads that state back from the wrapped
		/// database.
		/// </summary>
		public void BeginTransaction()
		{
			m_oDatabase.BeginTransaction(); 
		}

		public void BeginTransactionUpdateOnlyOnce()
		{
			m_oDatabase.BeginTransactionUpdateOnlyOnce(); 
		}

		public void BeginTransactionWithoutRetries()
		{
			m_oDatabase.BeginTransactionWithoutRetries(); 
		}

		/// <summary>
		/// Both accessors go to the wrapped database, so the value seen here is whatever that
		/// object holds, including changes made through other references to it.
		/// </summary>
		public bool CacheRecordsets
		{
			get
			{
				return m_oDatabase.CacheRecordsets; 
			}

			set
			{
				m_oDatabase.CacheRecordsets = value;
			}
		}

		public object Check()
		{
			return m_oDatabase.Check(); 
		}

		public void ClearRecordsetCache()
		{
			m_oDatabase.ClearRecordsetCache(); 
		}

		public void Close()
		{
			m_oDatabase.Close(); 
		}

		/// <summary>
		/// eType and lParentID are passed through untouched. No pairing with OpenAutoNumber is
		/// tracked here.
		/// </summary>
		public void CloseAutoNumber(
			Galtarix.IKdoLib.AutoNumberType eType,
			int lParentID)
		{
			m_oDatabase.CloseAutoNumber( eType, lParentID ); 
		}

		public void CommitTransaction()
		{
			m_oDatabase.CommitTransaction(); 
		}

		public void Compact()
		{
			m_oDatabase.Compact(); 
		}

		public void Create()
		{
			m_oDatabase.Create(); 
		}

		/// <summary>
		/// The KdoDatabase argument is handed to the wrapped database as given. This wrapper does
		/// not unwrap or check it.
		/// </summary>
		public void CreateAcisBatch(
			Galtarix.IKdoLib.KdoDatabase pAcSysDb,
			int lBatchDefID,
			int lExternalBatchID,
			string bstrBatchName)
		{
			m_oDatabase.CreateAcisBatch( pAcSysDb, lBatchDefID, lExternalBatchID, bstrBatchName ); 
		}

		public void CreateBatch(
			Galtarix.IKdoLib.KdoDatabase pAcSysDb,
			int lBatchDefID,
			int lExternalBatchID,
			string bstrBatchName)
		{
			m_oDatabase.CreateBatch( pAcSysDb, lBatchDefID, lExternalBatchID, bstrBatchName ); 
		}

		public void CreateEmptyDb()
		{
			m_oDatabase.CreateEmptyDb(); 
		}

		public void CreatePubTypeTemplate()
		{
			m_oDatabase.CreatePubTypeTemplate(); 
		}

		public void CreatePubTypes(
			int lBatchDefID)
		{
			m_oDatabase.CreatePubTypes( lBatchDefID ); 
		}

        public void CreatePublishStoredProcedure(Galtarix.IKdoLib.KfxSchema pSchema)
		{
			m_oDatabase.CreatePublishStoredProcedure( pSchema ); 
		}

        public void CreateTriggers(Galtarix.IKdoLib.KfxSchema pSchema)
		{
			m_oDatabase.CreateTriggers( pSchema ); 
		}

		/// <summary>
		/// Returns the wrapped database's string unchanged. The wrapper adds no quoting or
		/// escaping.
		/// </summary>
		public string CreateWhereComparison(
			string bstrTable,
			string bstrField,
			string bstrValue)
		{
			return m_oDatabase.CreateWhereComparison( bstrTable, bstrField, bstrValue ); 
		}

		public void CreateWithConfig(
			string bstrConfig)
		{
			m_oDatabase.CreateWithConfig( bstrConfig ); 
		}

        /// <summary>
        /// Separate from CreateWithConfig. The extra flag goes straight through.
        /// </summary>
        public void CreateWithConfig2(
            string bstrConfig,
            bool vbAscentCaptureDB)
        {
            m_oDatabase.CreateWithConfig2( bstrConfig, vbAscentCaptureDB );
        }

        public Galtarix.IKdoLib.KfxSchemaVersion CurrentSchemaVersion
		{
			get
			{
				return m_oDatabase.CurrentSchemaVersion; 
			}
		}

		public bool DisabledResourceLookup
		{
			get
			{
				return m_oDatabase.DisabledResourceLookup; 
			}

			set
			{
				m_oDatabase.DisabledResourceLookup = value;
			}
		}

		/// <summary>
		/// Write-only: the wrapper offers no getter.
		/// </summary>
		public bool DisableBackgroundWorker
		{
			set
			{
				m_oDatabase.DisableBackgroundWorker = value;
			}
		}

		public Galtarix.IKdoLib.KfxServicePackNum DatabaseServicePackNum
		{
			get
			{
				return m_oDatabase.DatabaseServicePackNum; 
			}
		}

		public Galtarix.IKdoLib.KfxDbms Dbms
		{
			get
			{
				return m_oDatabase.Dbms; 
			}
		}

		public void Delete()
		{
			m_oDatabase.Delete(); 
		}

		public void DeleteBatch(
			int lExternalBatchID)
		{
			m_oDatabase.DeleteBatch( lExternalBatchID ); 
		}

		public void DeletePubTypes(
			int lBatchDefID)
		{
			m_oDatabase.DeletePubTypes( lBatchDefID ); 
		}

		public void DisablePasswordSecurityPolicy()
		{
			m_oDatabase.DisablePasswordSecurityPolicy(); 
		}

        public void DropTriggers(Galtarix.IKdoLib.KfxSchema pSchema)
		{
			m_oDatabase.DropTriggers( pSchema ); 
		}

		/// <summary>
		/// bWantReturn is passed through, and the int result is returned exactly as the wrapped
		/// database gives it.
		/// </summary>
		public int Execute(
			string bstrSQL,
			bool bWantReturn)
		{
			return m_oDatabase.Execute( bstrSQL, bWantReturn ); 
		}

		/// <summary>
		/// Takes KdoCommand, the type that GetNewCommand returns, so that result can be passed here
		/// directly.
		/// </summary>
		public int ExecuteCommand(
			Galtarix.IKdoLib.KdoCommand pCommand,
			bool bWantReturn)
		{
			return m_oDatabase.ExecuteCommand( pCommand, bWantReturn ); 
		}

		public void ExportAcisXml(
			string bstrFilename,
			string bstrID,
			Galtarix.IKdoLib.KdoAcisXmlType eType,
			string bstrBatchDefGUID)
		{
			m_oDatabase.ExportAcisXml( bstrFilename, bstrID, eType, bstrBatchDefGUID ); 
		}

		public void FlushTransactionCache()
		{
			m_oDatabase.FlushTransactionCache(); 
		}

		public string FormatValue(
			string bstrTable,
			string bstrField,
			object varValue)
		{
			return m_oDatabase.FormatValue( bstrTable, bstrField, varValue ); 
		}

		public string GetBlobs(
			string bstrTable,
			int lParentID)
		{
			return m_oDatabase.GetBlobs( bstrTable, lParentID ); 
		}

        public Galtarix.IKdoLib.KfxSchema GetDbmsSchema(Galtarix.IKdoLib.KfxDbmsType eType)
		{
			return m_oDatabase.GetDbmsSchema( eType ); 
		}

		public Galtarix.IKdoLib.KdoFieldDefArray GetFieldDefsByTableName(
			string bstrTable)
		{
			return m_oDatabase.GetFieldDefsByTableName( bstrTable ); 
		}

		/// <summary>
		/// The returned command is not wrapped. KcCommand's KdoCommand constructor can wrap it when
		/// disposal through IDisposable is wanted.
		/// </summary>
		public Galtarix.IKdoLib.KdoCommand GetNewCommand(
			string pszCommand,
			Galtarix.IKdoLib.CommandType eType)
		{
			return m_oDatabase.GetNewCommand( pszCommand, eType ); 
		}

		public int GetNextSharedAutoNumber(
			Galtarix.IKdoLib.AutoNumberType eType)
		{
			return m_oDatabase.GetNextSharedAutoNumber( eType ); 
		}

		public object GetSchemaDump()
		{
			return m_oDatabase.GetSchemaDump(); 
		}

		/// <summary>
		/// BaseAdminSemaphore calls GetSemaphore on the IKdoDatabase it holds. When a KcDatabase
		/// was given to its constructor, the call arrives here and the semaphore comes from the
		/// wrapped database. varID is an object, and that caller passes the semaphore name string.
		/// </summary>
		public Galtarix.IKdoLib.KdoSemaphore GetSemaphore(
			Galtarix.IKdoLib.SemaphoreType eType,
			object varID)
		{
			return m_oDatabase.GetSemaphore( eType, varID ); 
		}

		public void ImportAcisXml(
			string bstrFilename,
			string bstrNewID,
			Galtarix.IKdoLib.KdoAcisXmlType eType,
			string bstrBatchDefGUID)
		{
			m_oDatabase.ImportAcisXml( bstrFilename, bstrNewID, eType, bstrBatchDefGUID ); 
		}

		public int IncrementNextSharedAutoNumber(
			Galtarix.IKdoLib.AutoNumberType eType,
			int lIncrementBy)
		{
			return m_oDatabase.IncrementNextSharedAutoNumber( eType, lIncrementBy ); 
		}

		public void InitDefaultValues()
		{
			m_oDatabase.InitDefaultValues(); 
		}

		public void InitializeExistingDatabase()
		{
			m_oDatabase.InitializeExistingDatabase(); 
		}

		public bool IsInTransaction
		{
			get
			{
				return m_oDatabase.IsInTransaction; 
			}
		}

		/// <summary>
		/// Read from the wrapped database on every access and never cached here.
		/// </summary>
		public bool IsOpen
		{
			get
			{
				return m_oDatabase.IsOpen; 
			}
		}

		/// <summary>
		/// Read-only through the wrapper. OpenWithName takes a name, but nothing here stores it.
		/// </summary>
		public string Name
		{
			get
			{
				return m_oDatabase.Name; 
			}
		}

		/// <summary>
		/// Each Open variant makes exactly one call. Whether opening twice or in the wrong mode is
		/// accepted is up to the wrapped database.
		/// </summary>
		public void Open()
		{
			m_oDatabase.Open(); 
		}

		public void OpenWithName(
			string strName)
		{
			m_oDatabase.OpenWithName( strName ); 
		}

		public void OpenAdmin()
		{
			m_oDatabase.OpenAdmin(); 
		}

		public void OpenAdminWithName(
			string strName)
		{
			m_oDatabase.OpenAdminWithName( strName ); 
		}

		public void OpenAdminDatabaseForOldACISInsert()
		{
			m_oDatabase.OpenAdminDatabaseForOldACISInsert(); 
		}

		public void OpenAdminExclusive()
		{
			m_oDatabase.OpenAdminExclusive(); 
		}

		public void OpenAutoNumber(
			Galtarix.IKdoLib.AutoNumberType eType,
			int lBatchID)
		{
			m_oDatabase.OpenAutoNumber( eType, lBatchID ); 
		}

		public void OpenBatch(
			int lExternalBatchID)
		{
			m_oDatabase.OpenBatch( lExternalBatchID ); 
		}

		public Galtarix.IKdoLib.KdoRecordset OpenBufferedTable(
			string bstrTable)
		{
			return m_oDatabase.OpenBufferedTable( bstrTable ); 
		}

		public Galtarix.IKdoLib.KdoRecordset OpenCommandRecordset(
			Galtarix.IKdoLib.KdoCommand pCommand)
		{
			return m_oDatabase.OpenCommandRecordset( pCommand ); 
		}

		public void OpenEmptyDb(
			bool vbExclusive,
			bool vbReadOnly)
		{
			m_oDatabase.OpenEmptyDb( vbExclusive, vbReadOnly ); 
		}

		public void OpenExclusive()
		{
			m_oDatabase.OpenExclusive(); 
		}

		/// <summary>
		/// The connection type enum comes from IKfxDb, not IKdoLib. varConnection and
		/// bInTransaction are forwarded as given.
		/// </summary>
		public void OpenExistingConnection(
			Galtarix.IKfxDb.KfxConnectionTypeEnum eConnectionType,
			object varConnection,
			bool bInTransaction)
		{
            m_oDatabase.OpenExistingConnection( eConnectionType, varConnection, bInTransaction );
		}

		public void OpenForUpgrade()
		{
			m_oDatabase.OpenForUpgrade(); 
		}

		public void OpenMdbConnection(
			string bstrFilename,
			bool vbExclusive,
			bool vbReadOnly)
		{
			m_oDatabase.OpenMdbConnection( bstrFilename, vbExclusive, vbReadOnly ); 
		}

		/// <summary>
		/// OpenOldAdmin, OpenOldBatchMdb and OpenOldStats share this shape, a file name plus an
		/// ACVersionsEnum from IKfxDb, and forward both unchanged.
		/// </summary>
		public void OpenOldAdmin(
			string bstrFilename,
			Galtarix.IKfxDb.ACVersionsEnum eVersion)
		{
            m_oDatabase.OpenOldAdmin( bstrFilename, eVersion );
		}

		public void OpenOldBatch(
			Galtarix.IKdoLib.KdoDatabase pOldSysDb,
			int lOldBatchID)
		{
			m_oDatabase.OpenOldBatch( pOldSysDb, lOldBatchID ); 
		}

		public void OpenOldBatchCat(
			string bstrPath)
		{
			m_oDatabase.OpenOldBatchCat( bstrPath ); 
		}

		public void OpenOldBatchMdb(
			string bstrFilename,
			Galtarix.IKfxDb.ACVersionsEnum eVersion)
		{
			m_oDatabase.OpenOldBatchMdb( bstrFilename, eVersion ); 
		}

		public void OpenOldStats(
			string bstrFilename,
			Galtarix.IKfxDb.ACVersionsEnum eVersion)
		{
			m_oDatabase.OpenOldStats( bstrFilename, eVersion); 
		}

		public void OpenPubTypes(
			int lBatchDefID)
		{
			m_oDatabase.OpenPubTypes( lBatchDefID ); 
		}

		/// <summary>
		/// Returns the recordset object itself. It is not tracked, so disposing this wrapper does
		/// not release it.
		/// </summary>
		public Galtarix.IKdoLib.KdoRecordset OpenRecordset(
			string bstrSQL)
		{
			return m_oDatabase.OpenRecordset( bstrSQL ); 
		}

		public Galtarix.IKdoLib.KdoRecordset OpenTable(
			string bstrTable)
		{
			return m_oDatabase.OpenTable( bstrTable ); 
		}

		public Galtarix.IKdoLib.KdoRecordset OpenTableForInsert(
			string bstrTable)
		{
			return m_oDatabase.OpenTableForInsert( bstrTable ); 
		}

		public Galtarix.IKdoLib.KdoRecordset OpenView(
			string bstrView)
		{
			return m_oDatabase.OpenView( bstrView ); 
		}

		public void OpenWithConfig(
			string bstrConfig)
		{
			m_oDatabase.OpenWithConfig( bstrConfig ); 
		}

		public void OpenXmlFile(
			string bstrFilename)
		{
			m_oDatabase.OpenXmlFile( bstrFilename ); 
		}

		public void OpenXmlFiles(
			string bstrFilename,
			string bstrFileName2)
		{
			m_oDatabase.OpenXmlFiles( bstrFilename, bstrFileName2 ); 
		}

		public void PopulateSchema()
		{
			m_oDatabase.PopulateSchema(); 
		}

		public void PutBlobs(
			string bstrTable,
			string bstrFolder,
			int lParentID)
		{
			m_oDatabase.PutBlobs( bstrTable, bstrFolder, lParentID ); 
		}

		public void ReInitCustomProcCache()
		{
			m_oDatabase.ReInitCustomProcCache(); 
		}

        /// <summary>
        /// A method call that is forwarded every time, separate from the CurrentSchemaVersion
        /// property. The wrapper does not relate the two.
        /// </summary>
        public Galtarix.IKdoLib.KfxSchemaVersion ReadSchemaVersion()
		{
			return m_oDatabase.ReadSchemaVersion(); 
		}

		public void RecoverBatch(
			int lExternalBatchID)
		{
			m_oDatabase.RecoverBatch( lExternalBatchID ); 
		}

		public void Repair()
		{
			m_oDatabase.Repair(); 
		}

		public void RepairACSystem()
		{
			m_oDatabase.RepairACSystem(); 
		}

		public void RollbackTransaction()
		{
			m_oDatabase.RollbackTransaction(); 
		}

        public Galtarix.IKdoLib.KfxSchema Schema
		{
			get
			{
				return m_oDatabase.Schema; 
			}
		}

		/// <summary>
		/// Copies the argument into a local before the ref call, so anything the wrapped database
		/// writes back into oKdoDatabase is not copied to pKdoDatabase. The caller's variable stays
		/// as passed.
		/// </summary>
		public void SetKdoDatabase(
			ref   object pKdoDatabase)
		{
			object oKdoDatabase = pKdoDatabase;
			m_oDatabase.SetKdoDatabase( ref oKdoDatabase ); 
		}

		public void SetNextSharedAutoNumber(
			string bstrColumnName,
			Galtarix.IKdoLib.AutoNumberType eType,
			int lValue)
		{
			m_oDatabase.SetNextSharedAutoNumber( bstrColumnName, eType, lValue ); 
		}

		/// <summary>
		/// Returns the wrapped database's bool result as it is.
		/// </summary>
		public bool SetPUtil(
			int x)
		{
			return m_oDatabase.SetPUtil( x ); 
		}

		/// <summary>
		/// Always throws NotSupportedException and never reaches the wrapped database.
		/// nTimeoutMinutes is ignored, so callers going through this wrapper cannot set a timeout
		/// this way.
		/// </summary>
		public void SetTimeout(
			int nTimeoutMinutes)
		{
            throw new System.NotSupportedException();
		}

		public bool SupportsJoins
		{
			get
			{
				return m_oDatabase.SupportsJoins; 
			}
		}

		public void Terminate()
		{
			m_oDatabase.Terminate(); 
		}

		public bool UpdateNotAllowed
		{
			get
			{
				return m_oDatabase.UpdateNotAllowed; 
			}

			set
			{
				m_oDatabase.UpdateNotAllowed = value;
			}
		}

		public void UpdateOnlyOnce()
		{
			m_oDatabase.UpdateOnlyOnce(); 
		}

        public void UpdateSchemaVersion(Galtarix.IKdoLib.KfxSchemaVersion pSchemaVersion)
		{
			m_oDatabase.UpdateSchemaVersion( pSchemaVersion ); 
		}

		/// <summary>
		/// The get_ prefix is the accessor form of an indexed property. lIndex and eType are passed
		/// through, and no bounds are checked here.
		/// </summary>
		public string get_AbandonedSemaphore(
			int lIndex)
		{
			return m_oDatabase.get_AbandonedSemaphore( lIndex );
		}

		public int get_AbandonedSemaphoreCount(
			Galtarix.IKdoLib.SemaphoreType eType)
		{
			return m_oDatabase.get_AbandonedSemaphoreCount( eType ); 
		}

		public int get_SchemaVersion(
			string bstrRootTable)
		{
			return m_oDatabase.get_SchemaVersion( bstrRootTable ); 
		}

		public void InitSecurityObjects()
		{
			m_oDatabase.InitSecurityObjects(); 
		}

		public void CompleteChangingSecurityObjects()
		{
			m_oDatabase.CompleteChangingSecurityObjects(); 
		}

		public void DisableUseCachedSQLServerVersion()
		{
			m_oDatabase.DisableUseCachedSQLServerVersion(); 
		}

		public string FormatCommandValue(
			string strTable,
			string strField,
			object oValue,
			Galtarix.IKdoLib.KdoCommand oCommand)
		{
			return m_oDatabase.FormatCommandValue( strTable, strField, oValue, oCommand ); 
		}

		public void ExportAcisXml2(
			string bstrFilename,
			string bstrID,
			Galtarix.IKdoLib.KdoAcisXmlType eType,
			string bstrBatchDefGUID,
			Galtarix.IKdoLib.KfxServicePackNum eServicePackNum)
		{
			m_oDatabase.ExportAcisXml2( bstrFilename, bstrID, eType, bstrBatchDefGUID, eServicePackNum ); 
		}

		/// <summary>
		/// Readable only, while OutputCommandToText below is write-only, so neither setting can be
		/// both read and written through this wrapper.
		/// </summary>
		public string OutputCommandTextFile
		{
			get
			{
				return m_oDatabase.OutputCommandTextFile; 
			}
		}

		public bool OutputCommandToText
		{
			set
			{
				m_oDatabase.OutputCommandToText = value;
			}
		}

		public void SetUtilityMode(
			bool bUtilityMode)
		{
			m_oDatabase.SetUtilityMode( bUtilityMode ); 
		}

		public void BeginTransactionWithoutPartialFlush(
			bool bWithRetries)
		{
			m_oDatabase.BeginTransactionWithoutPartialFlush( bWithRetries ); 
		}

		/// <summary>
		/// Write-only, with no getter, like the other setters above.
		/// </summary>
		public bool USGCBPasswordCompliant
		{
			set
			{
				m_oDatabase.USGCBPasswordCompliant = value;
			}
		}

		public void InsertOmniPageRecogOptDefaults()
		{
			m_oDatabase.InsertOmniPageRecogOptDefaults(); 
		}

		public void InsertPDFTextUnderImageProfile()
		{
			m_oDatabase.InsertPDFTextUnderImageProfile(); 
		}

		public bool IsStatsDatabaseOnly
		{
			get
			{
				return m_oDatabase.IsStatsDatabaseOnly; 
			}
		}

		#endregion

        #region IDisposable Members

        public void Dispose()
        {
            Dispose(true);

            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Runs the release once, because m_bDisposed is set outside the check and later calls skip
        /// it. bDisposing is not consulted, so the same release happens whichever path calls this
        /// method.
        /// </summary>
        protected virtual void Dispose(bool bDisposing)
        {
            if (!m_bDisposed)
            {
                // IsComObject keeps ReleaseComObject, which accepts only COM wrappers, from being
                // called on a managed IKdoDatabase implementation. Such an object is only dropped.
                if (Marshal.IsComObject(m_oDatabase)) Marshal.ReleaseComObject(m_oDatabase);
                // Nulling the field means any interface member called after Dispose throws
                // NullReferenceException.
                m_oDatabase = null;
            }

            m_bDisposed = true;
        }

        #endregion

        #region Private Members

        /// <summary>
        /// Typed as the interface, so both constructors can store either the interface form or the
        /// class form.
        /// </summary>
        private Galtarix.IKdoLib.IKdoDatabase m_oDatabase;
        private bool m_bDisposed;
        #endregion
    }
}
