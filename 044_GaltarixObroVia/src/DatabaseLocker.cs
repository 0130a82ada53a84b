using System;
using System.Data;
using System.Data.SqlClient;
using System.Data.OleDb;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// A class to dummy up row-level locking
	/// with database systems that don't support it.
	/// </summary>
	internal abstract class DatabaseLocker
		: IDisposable
	{
		internal abstract IDataProvider DataProvider { get; }
		internal abstract string TableExistsFormat { get; }

		internal abstract string FormatLockCommand( string strMode );
		internal abstract bool IsDuplicateException( Exception oException );
		internal abstract bool IsLockingException( Exception oException );

		/// <summary>
		/// DataProvider is abstract and is read here, so a subclass must return it without
		/// depending on its own constructor having run.
		/// </summary>
		internal DatabaseLocker( string strConnectionString )
		{
			m_oConnection = DataProvider.CreateConnection();
			m_oConnection.ConnectionString = strConnectionString;
		}

		/// <summary>
		/// Opens the connection if needed, ensures the lock table exists, then locks it inside a
		/// new transaction. The lock lasts as long as that transaction, which is released only by
		/// Dispose.
		/// </summary>
		public void Lock( bool bExclusive )
		{
			if ( Connection.State == ConnectionState.Closed )
				Connection.Open();

			// The table is created before the transaction begins, so Execute runs the CREATE with
			// no transaction attached.
			CreateDatabaseLockTable();
			m_oTransaction = Connection.BeginTransaction();
			try
			{
				string strMode = bExclusive ? "EXCLUSIVE" : "SHARE";
				string strStatement = FormatLockCommand( strMode );
				Execute( strStatement );
			}
			catch ( Exception e )
			{
				// A lock conflict becomes the "no exclusive access" error; anything else
				// propagates unchanged.
				bool bIsLockingException = IsLockingException( e );
				if ( bIsLockingException )
					ObroViaException.RaiseWithResource(
						Galtarix.IObroVia.ObroViaErrorEnum.kNoLockForExclusiveDBAccess,
						"AllGaltarixApplications" );
				else
					throw; // we don't know what this is, so just rethrow it..
			}
		}

		#region IDisposable stuff

		// Use C# destructor syntax for finalization code.
		// This destructor will run only if the Dispose method
		// does not get called.

		~DatabaseLocker()
		{
			Dispose( false );
		}

		// Implement IDisposable.
		// Do not make this method virtual.
		// A derived class should not be able to override this method.

		public void Dispose()
		{
			Dispose( true ); // Clean up both managed and unmanaged resources

			// Take yourself off of the finalization queue
			// to prevent finalization code for this object
			// from executing a second time.
			System.GC.SuppressFinalize( this );
		}

		/// <summary>
		/// Dispose(bool bIsDisposing) executes in two distinct scenarios.
		/// If bIsDisposing equals true, the method has been called directly
		/// or indirectly by a user's code. Managed and unmanaged resources
		/// can be disposed.
		/// If bIsDisposing equals false, the method has been called by the
		/// runtime from inside the finalizer and you should not reference
		/// other objects. Only unmanaged resources can be disposed.
		/// </summary>
		/// <param name="bIsDisposing">
		/// True: Can dispose of managed and unmanaged resources
		/// False: Can only dispose of unmanaged resources
		/// </param>
		protected virtual void Dispose( bool bIsDisposing )
		{
			if ( !m_bAlreadyDisposed )
			{
				// If disposing equals true, dispose all managed
				// and unmanaged resources.
				if ( bIsDisposing )
				{
					if ( m_oConnection != null )
					{
						m_oConnection.Dispose();
						m_oConnection = null;
					}

					if ( m_oTransaction != null )
					{
						m_oTransaction.Dispose();
						m_oTransaction = null;
					}
				}

				// Release unmanaged resources. If disposing is false, 
				// only the following code is executed.

				m_bAlreadyDisposed = true;
			}
		}

		#endregion

		#region Properties

		protected string DatabaseLockTableName    { get { return "DatabaseLock"; } }
		protected IDbConnection Connection        { get { return m_oConnection; } }

		#endregion

		/// <summary>
		/// Two processes can both see the table missing and race to create it. The loser's
		/// duplicate-table error is swallowed, so either order ends with the table present.
		/// </summary>
		protected void CreateDatabaseLockTable()
		{
			try
			{
				if ( IsLockTableCreated() )
					return;

				string strTable = string.Format(
					"CREATE TABLE {0} ( A INT )",
					DatabaseLockTableName );
				Execute( strTable );
			}
			// It's okay if the table already exists, but we want the
			// other exceptions to bubble up..
			catch ( Exception e )
			{
				bool bIsDuplicateException = IsDuplicateException( e );
				if ( !bIsDuplicateException )
					throw;
			}
		}

		/// <summary>
		/// Binds the current transaction, which is null before Lock begins one, so statements then
		/// run outside any transaction.
		/// </summary>
		protected void Execute( string strStatement )
		{
			using ( IDbCommand oCommand = Connection.CreateCommand() )
			{
				oCommand.CommandText = strStatement;
				oCommand.Transaction = m_oTransaction;
				oCommand.ExecuteNonQuery();
			}
		}

		/// <summary>
		/// TableExistsFormat gets the upper-cased table name, e.g. "DATABASELOCK", and must return
		/// a count in column 0. The last row read wins, and no rows means false.
		/// </summary>
		protected bool IsLockTableCreated()
		{
			string strQuery = string.Format(
				TableExistsFormat,
				DatabaseLockTableName.ToUpper() );
			bool bCount = false;
			using ( IDbCommand oCommand = Connection.CreateCommand() )
			{
				oCommand.CommandText = strQuery;
				using ( IDataReader oReader = oCommand.ExecuteReader() )
				{
					while ( oReader.Read() )
					{
						bCount = Int32.Parse( oReader.GetValue( 0 ).ToString() ) > 0;
					}

					oReader.Close();
				}
			}

			return bCount;
		}

		IDbConnection m_oConnection;
		IDbTransaction m_oTransaction;

		// Dispose variables
		private bool m_bAlreadyDisposed = false;
	}
}
