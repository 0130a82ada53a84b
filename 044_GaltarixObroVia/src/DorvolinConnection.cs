using System;
using Galtarix.IObroVia;
using Galtarix.ObroVia;
using System.Data;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// Base connection whose transaction, execute and reader calls go through a lazily created
	/// ObroViaMultiTransactionCache. Most other members are no-op defaults for subclasses.
	/// </summary>
	internal abstract class DorvolinConnection : IDorvolinConnection, IDisposable
	{
		#region IDorvolinConnection methods - most are to be overridden by subclasses
		public abstract IDorvolinSQLFormatterHelper FormatterHelper { get; }

		public virtual void Open() { }
		public virtual void Close() { }

		public virtual void BeginTransaction()             { TransactionCache.BeginTransaction(); }
		public virtual void CommitTransaction()            { TransactionCache.CommitTransaction(); }
		public virtual void RollbackTransaction()          { TransactionCache.RollbackTransaction(); }
		/// <summary>
		/// A null or empty statement is skipped and reports 0 rows.
		/// </summary>
		public virtual int  Execute( string strSQL, bool bWantReturn )
		{
			int nRowsAffected = 0;
			if ( strSQL != null && strSQL.Length > 0 )
				nRowsAffected = TransactionCache.Execute( strSQL, bWantReturn );
			return nRowsAffected;
		}
		public virtual int ExecuteStoredProc(
			string          strName,
			IDorvolinParameterList oParameterList,
			bool            bWantReturn,
			bool            bExplicitLocking
			)
		{
			int nRowsAffected = 
				TransactionCache.ExecuteStoredProcedure( 
				strName,
				oParameterList,
				bWantReturn,
				bExplicitLocking );
			return nRowsAffected;
		}

		public virtual bool IsTooBigForCache( IDorvolinParameterList oParameterList )     { return false; }

		public virtual IDorvolinDataReader GetDataReader( string strSQL) 
		{
			IDorvolinDataReader oReader = TransactionCache.GetDataReader( strSQL );
			return oReader;
		}

		public virtual IDorvolinDataReader GetDataReaderFromFunction(
			string            strName,
			IDorvolinParameterList oParameterList )
		{
			IDorvolinDataReader oReader =
				TransactionCache.GetDataReaderFromFunction(
				strName,
				oParameterList );
			return oReader;
		}

		public virtual IDorvolinDataReader GetDataReaderFromStoredPro(
			string          strName,
			IDorvolinParameterList oParameterList,
			bool            bExplicitLocking )
		{
			IDorvolinDataReader oReader =
				TransactionCache.GetDataReaderFromStoredProcedure(
				strName,
				oParameterList,
				bExplicitLocking );
			return oReader;
		}

		public virtual bool TransactionCacheRetryEnabled
		{
			get { return TransactionCache.TransactionCacheRetryEnabled; }
			set { TransactionCache.TransactionCacheRetryEnabled = value; }
		}

		public virtual void FlushTransactionCache()   { TransactionCache.FlushTransactionCache(); }

		public virtual void   ChangePassword( string strUserID, string strOld, string strNew )   { }
		public virtual string[] Check()                                                          { return null; }
		public virtual void   Compact()                                                          { }
		public virtual void   Create()                                                           { }
		public virtual void   DeleteDatabase()                                                   { }
		public virtual IDorvolinBlobReader GetBlobs(
			string strTable,
			string strParentIDField,
			int    nParentID,
			string strIDField,
			int    nID,
			string strMiscField,
			string strBlobField)                                                                 { return null; }

		/// <summary>
		/// A new SchemaGetter is built on each call.
		/// </summary>
		public virtual string[] GetSchema()                                                      { return SchemaGetter.GetSchema(); }
		public virtual void Init(
			string strDbPath,
			bool bExclusive,
			bool bReadOnly,
			string strPwd)                                        { }
		public virtual void InitTransactionCache()                                               { }
		public virtual bool IsInTransaction()                                                    { return TransactionCache.IsInCachedTransaction; }
		public virtual bool IsOpen()                                                             { return false; }
		public virtual void PutBlob(
			string strFilename,
			string strTable,
			string strParentIDField,
			int    nParentID,
			string strIDField,
			int    nID,
			string strBlobField)                                                                 { }
		public virtual void Repair()                                                             { }
		public virtual void ResubmitTransactionCache()                                           { TransactionCache.ResubmitTransactionCache(); }
		public virtual void SetConnection( object oConnection )                                  { }
		public virtual bool SupportsBlobs()                                                      { return false; }
		public virtual bool SupportsExecuteImmediate()                                           { return true; }
		
		#region Properties
		public virtual string ConnectionString                                                   { get { return null; } set {} } // set accessor seems to be completely useless, ignore
		public virtual DorvolinConnectionTypeEnum ConnectionType                                     { get { return DorvolinConnectionTypeEnum.kLocal; } }
		public virtual DorvolinEditionEnum Edition                                                     { get { return DorvolinEditionEnum.kEnterprise; } }
		public virtual string Name                                                               { get { return null; } }
		public virtual DorvolinVersionEnum Version                                                    { get { return DorvolinVersionEnum.kVersion1_0; } }
		public virtual string BatchDelimiter                                                     { get { return ""; } }
		#endregion

		#endregion

		// Internal/Protected elements and methods
		#region Internal/Protected properties and methods

		public virtual IDorvolinConnectionMethods ConnectionMethods { get { return null; } }
		public virtual bool SupportsJoins                   { get { return false; } }
		public virtual bool SupportsRepair                  { get { return false; } }

		/// <summary>
		/// Runs only if a subclass supplies a query. Its first field must be a decimal or an int,
		/// and any nonzero count raises kNotEmpty.
		/// </summary>
		public virtual void VerifyDatabaseIsEmpty()
		{
			// Subclasses can overwrite VerifyDatabaseIsEmptyQuery to have query executed by this function
			string strVerifyIsEmptyQuery = VerifyDatabaseIsEmptyQuery;
			if (strVerifyIsEmptyQuery != null)
			{
				IDorvolinDataReader oReader = GetDataReader( strVerifyIsEmptyQuery );
				object objVal = oReader.GetFieldValue( 0 );
				oReader.CloseReader();
				bool isEmpty = false;
				// Some providers return counts as decimal. Any type other than decimal or int
				// makes the cast throw.
				if ( objVal is decimal )
					isEmpty = ( decimal )objVal == 0;
				else // assume int
					isEmpty = ( int )objVal == 0;
				if ( !isEmpty )
					ObroViaException.Raise( ObroViaErrorEnum.kNotEmpty );
			}
		}

		public virtual string FormatBeginTransaction()                                           { return ""; }
		public virtual string FormatCommit()                                                     { return ""; }

		public virtual void ConnectionExecuteRollbackTransaction() { }

		protected IDbTransaction Transaction
		{
			get { return m_oDbTransaction; }
			set { m_oDbTransaction = value; }
		}

		/// <summary>
		/// Any earlier transaction is disposed first, so only one is held at a time.
		/// </summary>
		public virtual void ConnectionBeginTransaction()
		{
			DisposeTransaction();
			Transaction = Connection.BeginTransaction();
		}

		/// <summary>
		/// Throws if no transaction has been begun, unlike rollback, which tolerates that case.
		/// </summary>
		public virtual void ConnectionCommitTransaction()
		{
			Transaction.Commit();
			DisposeTransaction();
		}

		public virtual void ConnectionRollbackTransaction()
		{
			if ( Transaction != null )
			{
				Transaction.Rollback();
				DisposeTransaction();
			}
		}

		public void DisposeTransaction()
		{
			if ( Transaction != null )
			{
				Transaction.Dispose();
				Transaction = null;
			}
		}

		protected virtual ISchemaGetter SchemaGetter
		{
			get
			{
				return new SchemaGetter( this );
			}
		}

		protected virtual string VerifyDatabaseIsEmptyQuery
		{
			get { return null; }
		}

		internal bool Exclusive
		{
			get { return m_bExclusive; }
			set { m_bExclusive = value; }
		}

		#endregion

		#region Methods
		// Use C# destructor syntax for finalization code.
		// This destructor will run only if the Dispose method
		// does not get called.
		~DorvolinConnection()
		{
			Dispose( false );
		}

		// Implement IDisposable.
		// Do not make this method virtual.
		// A derived class should not be able to override this method.
		public void Dispose()
		{
			Dispose( true );
			// Take yourself off of the finalization queue
			// to prevent finalization code for this object
			// from executing a second time.
			System.GC.SuppressFinalize( this );
		}

		// Dispose(bool bIsDisposing) executes in two distinct scenarios.
		// If bIsDisposing equals true, the method has been called directly
		// or indirectly by a user's code. Managed and unmanaged resources
		// can be disposed.
		// If bIsDisposing equals false, the method has been called by the
		// runtime from inside the finalizer and you should not reference
		// other objects. Only unmanaged resources can be disposed.
		protected virtual void Dispose( bool bIsDisposing )
		{
			// Check to see if Dispose has already been called.
			if ( !m_bAlreadyDisposed )
			{
				// If disposing equals true, dispose all managed
				// and unmanaged resources.
				if ( bIsDisposing )
				{
					// Dispose managed resources.
					if ( m_oTransactionCache != null )
						m_oTransactionCache.Dispose();
					// The cache is disposed before the transaction, and the transaction is
					// disposed only on the explicit Dispose path.
					DisposeTransaction();
				}

				// Release unmanaged resources here..

				m_bAlreadyDisposed = true;
			}
		}
		#endregion

		protected KfxSQLFormatter SqlFormatter
		{
			get 
			{
				if ( m_oDorvolinSQLFormatter == null )
					m_oDorvolinSQLFormatter = new KfxSQLFormatter(
						FormatterHelper );
				return m_oDorvolinSQLFormatter;
			}
		}

		#region Data Members
		protected ObroViaMultiTransactionCache m_oTransactionCache;
		private bool m_bExclusive;
		private KfxSQLFormatter m_oDorvolinSQLFormatter;

		/// <summary>
		/// Built on first use from ConnectionMethods and BatchDelimiter, so those members must be
		/// valid by then. A later change to either does not reach an existing cache.
		/// </summary>
		protected virtual ObroViaMultiTransactionCache TransactionCache
		{
			get
			{
				if ( m_oTransactionCache == null )
					m_oTransactionCache =
						new ObroViaMultiTransactionCache(ConnectionMethods, BatchDelimiter);
				return m_oTransactionCache;
			}
			set { m_oTransactionCache = value; }
		}

		private IDbTransaction m_oDbTransaction = null;
		protected IDbConnection m_oConnection   = null;
		protected virtual IDbConnection Connection
		{
			get { return m_oConnection; }
			set { m_oConnection = value; }
		}

		// Dispose variables
		private bool m_bAlreadyDisposed;
		#endregion
	}
}
