using System;
using System.Data;
using System.Text;

using Galtarix.RENLETEC.Log;
using Galtarix.IObroVia;
using Galtarix.ObroVia;
using Galtarix.DorvolinFileSys.Interop;

namespace Galtarix.ObroVia.Dbms.IbmDb2
{
	internal class Connection : DorvolinConnection, IDorvolinConnectionMethods
	{
		// This is a String to use to separate commands in a batch.
		private const string cm_strBatchDelimiter = ";";

		// Convenient h/x for ConnectionString.
		private string m_strConnectionString = null;

		// Saved when we get GetVersion
		private DorvolinVersionEnum m_eVersion = DorvolinVersionEnum.UnknownVersion;

		// This is used to create/delete the mutually exclusive locking table so 
		// in a clustered environment it will be deleted when the last connection is closed.
		private DatabaseLocker m_oDatabaseLocker = null;
		private bool m_bAlreadyDisposed = false;
		private int m_nCommandTimeout = 30;

		#region IDorvolinConnection Interface Implementation

		/// <summary>
		/// internal constructor
		/// </summary>
		internal Connection()
		{
		}
		public Connection(int nCommandTimeout)
		{
			CreateConnection();
			m_nCommandTimeout = nCommandTimeout;
		}
		public Connection(string strConnectionString, int nCommandTimeout)
		{
			CreateConnection(strConnectionString);
			m_strConnectionString = strConnectionString;
			m_nCommandTimeout = nCommandTimeout;
		}


		///<summary>
		///   Get/Set the connection string to use when opening this connection.
		///</summary>
		public override string ConnectionString
		{
			get
			{
				return (m_strConnectionString);
			}
			set
			{
				SetConnectionString(value);
			}
		}

		/// <summary>
		/// Get the SQL formatter helper.
		/// </summary>
		public override IDorvolinSQLFormatterHelper FormatterHelper
		{
			// create the formatter helper on demand only.
			get { return new FormatterHelper(); }
		}

		/// <summary>
		/// Get the string used to separate commands in a batch.
		/// </summary>
		public override string BatchDelimiter
		{
			get { return cm_strBatchDelimiter; }
		}

		/// <summary>
		/// Get the methods to be used to process this connection
		/// </summary>
		public override IDorvolinConnectionMethods ConnectionMethods
		{
			get { return this; }
		}

		/// <summary>
		/// Flag specifying whether the DBMS supports joins.
		/// </summary>
		public override bool SupportsJoins
		{
			get { return true; }
		}

		/// <summary>
		/// rtkDbGetName: Returns name for open database.
		/// </summary>
		public override string Name
		{
			get { return m_oConnection.Database; }
		}

		/// <summary>
		/// rtkDbGetVersion: Get the version for the current connection.
		/// </summary>
		public override DorvolinVersionEnum Version
		{
			get
			{
				if (m_eVersion == DorvolinVersionEnum.UnknownVersion)
				{
					m_eVersion = GetDb2Version();
				}
				return m_eVersion;
			}
		}

		/// <summary>
		/// rtkDbGetEdition: Get the Edition of Galtarix Capture we are talking to
		/// </summary>
		public override DorvolinEditionEnum Edition
		{
			get
			{
				return DorvolinEditionEnum.ASPlusEdition;
			}
		}

		/// <summary>
		/// Get the type of this connection
		/// </summary>
		public override DorvolinConnectionTypeEnum ConnectionType
		{
			get
			{
				return DorvolinConnectionTypeEnum.RTConnection;
			}
		}

		/// <summary>
		/// Initialize the database interface
		/// </summary>
		/// <param name="strDbPath"></param>
		/// <param name="bExclusive"></param>
		/// <param name="bReadOnly"></param>
		/// <param name="strPwd"></param>
		public override void Init(string strDbPath, bool bExclusive, bool bReadOnly, string strPwd)
		{
		}

		/// <summary>
		/// rtkDbOpen: Opens rtconnect database for access.
		/// </summary>
		public override void Open()
		{
			try
			{
				// An already open connection is left alone, so repeated Open calls do not take the
				// lock twice.
				if (m_oConnection.State == ConnectionState.Closed)
				{
					// Lock the database if we are Exclusive
					LockDatabase();

					// SQLClient raises an exception if we try to open the connection
					// if we have closed it before.  We need to create it so that Open
					// will work
					CreateConnection(this.ConnectionString);

					// Open the specified data connection.
					m_oConnection.Open();

					// Apply any settings that are needed for proper operation
					ApplyDB2Settings();

					// Inform the underlying connection class 
					if (TransactionCache != null)
					{
						TransactionCache.OnOpen();
					}
				}
			}
			catch (Exception oException)
			{
				if (m_oDatabaseLocker != null)
				{
					m_oDatabaseLocker.Dispose();
					m_oDatabaseLocker = null;
				}
				if (m_oConnection.State != ConnectionState.Closed)
					m_oConnection.Close();
				// Any failure, including a lock failure, surfaces as UnableToOpenConnection unless
				// it is already a ObroViaException.
				Db2Exception.Raise(ObroViaErrorEnum.UnableToOpenConnection, oException);
			}
		}

		/// <summary>
		/// rtkDbCreate: Creates a new, empty rtconnect database.
		/// </summary>
		public override void Create()
		{
			// We cannot create a database for DB2
			ObroViaException.Raise(ObroViaErrorEnum.NotImplemented);
		}

		/// <summary>
		/// rtkDbClose: Closes rtconnect database.
		/// </summary>
		/// <returns></returns>
		public override void Close()
		{
			try
			{
				// Only the lock is released if the connection was already closed.
				if (m_oConnection.State != ConnectionState.Closed)
				{
					m_oConnection.Close();
				}

				if (m_oDatabaseLocker != null)
				{
					m_oDatabaseLocker.Dispose();
					m_oDatabaseLocker = null;
				}
			}
			catch (Exception oException)
			{
				// Network IO errors during close are swallowed, so a dropped link does not stop
				// the close.
				Db2Exception.RaiseIfNotNetworkIOError(ObroViaErrorEnum.UnableToCloseConnection, oException);
			}
			finally
			{
				// Create a connection so that we can close it again if neccessary
				// SQLClient raises an exception if we try to close the connection
				// if we have closed it before.
				CreateConnection(m_oConnection.ConnectionString);
			}
		} // rtkDbClose 

		/// <summary>
		/// Determine whether this connection is open
		/// </summary>
		/// <returns></returns>
		public override bool IsOpen()
		{
			return m_oConnection.State == ConnectionState.Open;
		}

		/// <summary>
		/// rtkDbChangePassword: Changes database password.
		/// </summary>
		/// <param name="strUserID"></param>
		/// <param name="strOld"></param>
		/// <param name="strNew"></param>
		public override void ChangePassword(string strUserID, string strOld, string strNew)
		{
			ObroViaException.Raise(ObroViaErrorEnum.NotImplemented);
		}

		/// <summary>
		/// Determine whether this connection type supports the IDorvolinBlob interface
		/// </summary>
		/// <returns></returns>
		public override bool SupportsBlobs()
		{
			return false;
		}

		/// <summary>
		/// rtkDbCheck: Checks database for problems.
		/// </summary>
		/// <returns></returns>
		public override string[] Check()
		{
			ObroViaException.Raise(ObroViaErrorEnum.NotImplemented);
			return null;
		}

		/// <summary>
		/// rtkDbRepair: Fixes database problems.
		/// </summary>
		public override void Repair()
		{
			ObroViaException.Raise(ObroViaErrorEnum.NotImplemented);
		}

		/// <summary>
		/// rtkDbCompact: Compact database, shrink space occupied.
		/// </summary>
		public override void Compact()
		{
			ObroViaException.Raise(ObroViaErrorEnum.NotImplemented);
		}

		/// <summary>
		/// Delete the database represented by this connection
		/// </summary>
		public override void DeleteDatabase()
		{
			ObroViaException.Raise(ObroViaErrorEnum.NotImplemented);
		}

		/// <summary>
		/// Set the underlying connection object 
		/// </summary>
		/// <param name="oConnection"></param>
		public override void SetConnection(object oConnection)
		{
			ObroViaException.Raise(ObroViaErrorEnum.NotImplemented);
		}

		/// <summary>
		/// Overrides the base class ConnectionExecute
		/// </summary>
		/// <param name="strSQL"></param>
		/// <param name="bWantReturn"></param>
		/// <returns></returns>

      
		public new int ConnectionExecute(string strSQL, bool bWantReturn)
		{
         // replace dbo.func with func
         // modify the func signatures to support func vs procedures
         strSQL = strSQL.Replace("dbo.func", "func");
			int iRowsAffected = 0;
			// SQLCient disposes of a connection if an error occurs which is not what we want. 
			if (!IsOpen())
			{
				this.Open();
			}
			iRowsAffected = ExecuteNonQuery(strSQL);
			return iRowsAffected;
		}

		/// <summary>
		/// Run a stored procedure.
		/// </summary>
		/// <param name="strStatement"></param>
		/// <param name="oParameterList"></param>
		/// <param name="bWantReturn"></param>
		/// <returns></returns>
		public int ConnectionExecuteStoredProcedure(string strStatement, IDorvolinParameterList oParameterList, bool bWantReturn)
		{
			IDbCommand oCommand = null;
			int iRowsAffected = 0;
			try
			{
				oCommand = GetDbCommand(strStatement, CommandType.StoredProcedure);
				AddCommand(ref oCommand, oParameterList);
				iRowsAffected = oCommand.ExecuteNonQuery();
				// Output values are copied only after the call completes, and they are written
				// back into the caller's list.
				RetrieveOutputValues(oCommand, oParameterList);

			}
			catch (Exception oException)
			{
				Db2Exception.Raise(ObroViaErrorEnum.UnableToExecuteStoredProc, oException, oCommand);
			}
			finally
			{
				if (oCommand != null)
				{
					oCommand.Dispose();
				}
			}
			return iRowsAffected;
		}

		/// <summary>
		/// Do we need to bypass the cache because it's too big
		/// </summary>
		/// <param name="oParameterList"></param>
		/// <returns></returns>
		public override bool IsTooBigForCache(IDorvolinParameterList oParameterList)
		{
			int iParm;
			for (iParm = oParameterList.Count - 1; iParm >= 0; iParm--)
			{
				IDorvolinParameter oParameter = oParameterList[iParm];
				// Any one parameter whose formatted SQL text is 8168 characters or longer sends
				// the whole call around the cache; an empty list returns false.
				if (SqlFormatter.Format(oParameter.DataType, oParameter.Value).Length >= 8168)
				{
					return true;
				}
			}
			return false;
		}

      /// <summary>
      /// Create a data reader with the given SQL statement.
      /// </summary>
      /// <param name="strSQL"></param>
      /// <returns></returns>
      public IDorvolinDataReader ConnectionGetDataReader(string strSQL)
      {
         // replace dbo.func with func
         // modify the func signatures to support func vs procedures
         strSQL = strSQL.Replace("dbo.func", "func");
         
         IDbCommand oCommand = null;
         IDataReader oDataReader = null;
			try
			{
				oCommand = GetDbCommand(strSQL, CommandType.Text);
				oDataReader = oCommand.ExecuteReader();
				// The command is disposed in finally while the returned reader is still in use.
				return new DorvolinDataReader(oDataReader);
			}
			catch (Exception oException)
			{
				if (oDataReader != null)
				{
					oDataReader.Close();
				}
				Db2Exception.Raise(ObroViaErrorEnum.UnableToExecuteQuery, oException, oCommand);
				return null;
			}
			finally
			{
				if (oCommand != null)
				{
					oCommand.Dispose();
				}
			}
		}

		/// <summary>
		/// Create a data reader with the given Stored Procedure and parameters.
		/// </summary>
		/// <param name="strName"></param>
		/// <param name="oParameterList"></param>
		/// <returns></returns>
		public IDorvolinDataReader ConnectionGetDataReaderFromStoredProcedure(string strName, IDorvolinParameterList oParameterList)
		{
			IDbCommand oCommand = null;
			IDataReader oDataReader = null;
			try
			{

				oCommand = GetDbCommand(strName, CommandType.StoredProcedure);
				AddCommand(ref oCommand, oParameterList);
				oDataReader = oCommand.ExecuteReader();
				// Output values are read while the reader is still open, so they may not be
				// populated yet.
				RetrieveOutputValues(oCommand, oParameterList);
				return new DorvolinDataReader(oDataReader);
			}
			catch (Exception oException)
			{
				if (oDataReader != null)
				{
					oDataReader.Close();
				}
				Db2Exception.Raise(ObroViaErrorEnum.UnableToExecuteStoredProcQuery, oException, oCommand);
				return null;
			}
			finally
			{
				if (oCommand != null)
				{
					oCommand.Dispose();
				}
			}
		}

		/// <summary>
		/// Format a SQL string for execution using the specifed database engine.
		/// This should be used to build a datareader string (or a stored procedure
		/// as a datareader string.)
		/// </summary>
		/// <param name="strName"></param>
		/// <param name="oParameterList"></param>
		/// <param name="bAsReader"></param>
		/// <returns></returns>
		public string FormatStoredProcedure(string strName, IDorvolinParameterList oParameterList, bool bAsReader)
		{
			string strSQL = "CALL " + strName;
			if (oParameterList.Count > 0)
			{
            // Values are inlined as formatted SQL literals instead of bound parameters; an empty
            // list gives a bare "CALL name".
            strSQL = strSQL + "(" + FormatParameterList(oParameterList) + ")";
			}

			return strSQL;
		}


		/// <summary>
		/// Format a parameter list for the execution using the specifed database engine.
		/// format it for call sql, example: abc,def,etc
		/// </summary>
		/// <param name="oParameterList"></param>
		/// <returns></returns>
		private string FormatParameterList(IDorvolinParameterList oParameterList)
		{
			string strSeparator = "";
			IDorvolinParameter oParameter = null;
			StringBuilder oSql = new StringBuilder();
			for (Int32 nLast = oParameterList.Count - 1, nNdx = 0; nNdx <= nLast; nNdx++)
			{
				oParameter = oParameterList[nNdx];
				oSql.Append(strSeparator);
				string strValue;
				strValue = SqlFormatter.Format(oParameter.DataType, oParameter.Value);
				oSql.Append(strValue);
				strSeparator = ",";
			}
			return oSql.ToString();
		}

      /// <summary>
      /// Format a function string for execution using the specifed database engine.
      /// </summary>
      /// <param name="strName"></param>
      /// <param name="oParameterList"></param>
      /// <returns></returns>
      public string FormatFunction(string strName, IDorvolinParameterList oParameterList)
      {
         ObroViaException.Raise(ObroViaErrorEnum.FunctionsNotSupported);
         return "";
      }
      
		/// <summary>
		/// Begin a DB transaction.
		/// </summary>
		public override void ConnectionBeginTransaction()
		{
			try
			{
				base.ConnectionBeginTransaction();
			}
			catch (Exception oException)
			{
				Db2Exception.Raise(ObroViaErrorEnum.UnableToBeginTransaction, oException);
				// Raise always throws, so this rethrow is never reached.
				throw;
			}
		}

		/// <summary>
		/// Commit the current DB transaction.
		/// </summary>
		public override void ConnectionCommitTransaction()
		{
			try
			{
				base.ConnectionCommitTransaction();
			}
			catch (Exception oException)
			{
				Db2Exception.Raise(ObroViaErrorEnum.UnableToCommitTransaction, oException);
				throw;
			}
		}

		/// <summary>
		/// Rollback the current DB transaction.
		/// </summary>
		public override void ConnectionRollbackTransaction()
		{
			try
			{
				base.ConnectionRollbackTransaction();
			}
			catch (NullReferenceException oException)
			{
				// if error is 'No pending local transaction', just log it and continue cleanup
				Db2Exception.Raise(ObroViaErrorEnum.ErrorRollingBackTransaction, oException);
			}
			catch (Exception oException)
			{
				Db2Exception.Raise(ObroViaErrorEnum.UnableToRollbackTransaction, oException);
				throw;
			}
		}

		#endregion

		//
		// Methods that aren't part of any interface
		//
		#region Specific To DB2 Connection

		protected override void Dispose(Boolean bIsDisposing)
		{
			if (!m_bAlreadyDisposed)
			{
				try
				{
					if (bIsDisposing)
					{
						if (m_oConnection != null)
						{
							m_oConnection.Dispose();
						}
						if (m_oDatabaseLocker != null)
						{
							m_oDatabaseLocker.Dispose();
						}
					}
				}
				finally
				{
					base.Dispose(bIsDisposing);
				}
				// The flag is set after base disposal, so an exception thrown there leaves it
				// unset.
				m_bAlreadyDisposed = true;
			}
		}

		/// <summary>
		/// Determine whether our connection has the specified database
		/// </summary>
		/// <param name="strDatabaseName"></param>
		/// <returns></returns>
      internal bool HasDatabase(string strDatabaseName)
      {
         return true;
      }

		/// <summary>
		/// Open the connection, trying multiple passwords if the first one doesn't work
		/// </summary>
		/// <returns>The valid password</returns>
		internal string OpenReTryOldPWDs()
		{
			try
			{
				// A failure of any kind, not only a bad password, triggers the password retries.
				Open();
			}
			catch (Exception)
			{
				// Assume the connection failed en count of a bad connection password.
				// Retry with each password we have had and finally the unencrypted
				// "".
				try
				{
					return ReTryOldPWDs();
				}
				catch (Exception oException)
				{
					Db2Exception.Raise(ObroViaErrorEnum.UnableToOpenConnection, oException);
				}
			}
			// Null means the first Open succeeded with the password already configured.
			return null;
		}

		/// <summary>
		/// Create the database from the given config settings
		/// </summary>
		/// <param name="oConfig"></param>
		internal void CreateInternal(IDorvolinConfig oConfig)
		{
			ObroViaException.Raise(ObroViaErrorEnum.NotImplemented);
		}

		/// <summary>
		/// Set the connection string.  Closes and reopens the connection if neccessary
		/// </summary>
		/// <param name="strConnectionString"></param>
		private void SetConnectionString(string strConnectionString)
		{
			bool bOpen = IsOpen();
			// The connection is closed first because a connection string cannot be changed while
			// the connection is open.
			if (bOpen)
			{
				m_oConnection.Close();
			}
			m_strConnectionString = strConnectionString;
			m_oConnection.ConnectionString = m_strConnectionString;
			if (bOpen)
			{
				// Open runs the lock and settings steps again, so the reopened connection matches
				// one opened normally.
				Open();
			}
		}

		/// <summary>
		/// Open the connection, trying a bunch of passwords if the first open doesn't work
		/// </summary>
		/// <returns>The valid password</returns>
		private string ReTryOldPWDs()
		{
			// Candidates are tried in order, and the last one is empty, which strips PWD from the
			// connection string altogether.
			string[] saPasswordList = new string[] { "<OLD_PASSWORD_1>", "<OLD_PASSWORD_2>", "<OLD_PASSWORD_3>", "" };
			Exception oOriginalException = null;
			
			for (int nNdx = 0; nNdx < saPasswordList.Length; nNdx++)
			{
				try
				{
					string strPassword = saPasswordList[nNdx];
					this.SetConnectionString(RebuildConnectionString(m_strConnectionString, 
                                                                     strPassword));
					// This calls the full Open, so the lock and DB2 settings are applied as on a
					// normal open.
					Open();
					return strPassword;
				}
				catch (Exception oException)
				{
					// The exception is recorded and the loop moves on to the next candidate
					// password.
					oOriginalException = oException;
				}
			}
			// Only the exception from the last candidate is kept and rethrown.
			if (!IsOpen())
			{
				throw oOriginalException;
			}
			return null;
		}
		
		/// <summary>
		/// Set the password in our active ConnectionString to the given password
		/// </summary>
		/// <param name="strConnectionString"></param>
		/// <param name="strPassword"></param>
		/// <returns></returns>
		private string RebuildConnectionString(string strConnectionString, string strPassword)
		{
			string	strPWD = "";
			char[]	cSplitters = { ';' };

			// Find the password keyword in the connection string
			string[]	saParameters = strConnectionString.Split(cSplitters);
			string		strNewConnectionString = null;
			for (int nPwdNdx = 0; nPwdNdx < saParameters.Length; nPwdNdx++)
			{
				// This matching is case sensitive and only finds a PWD key that has no leading
				// whitespace.
				if (saParameters[nPwdNdx].StartsWith("PWD="))
				{
					strPWD = saParameters[nPwdNdx];
					break;
				}
			}
			// If we found a PWD keyword, replace the existing password value
			// with the given value
			if (strPWD.Length > 0)
			{
            if (strPassword != null && strPassword.Length > 0)
				{
					// String.Replace swaps every occurrence of the old "PWD=..." text, including
					// any that appear inside other values.
					strNewConnectionString = strConnectionString.Replace(strPWD, 
                                                                        "PWD=" + strPassword);
				}
				else
				{
					// if we have an empty/null password, then remove the keyword from the
					// connection string
					strNewConnectionString = strConnectionString.Replace(strPWD, "");
				}
			}
            else if (strPassword != null && strPassword.Length > 0)
			{
				// Add the keyword at the end
				strNewConnectionString = strConnectionString + ";PWD=" + strPassword;
			}
			// Stays null when there is no PWD key and the new password is empty; the caller then
			// assigns a null connection string.
			return strNewConnectionString;
		}
		
		/// <summary>
		/// Get the version of the current connection
		/// </summary>
		/// <returns></returns>
		protected virtual DorvolinVersionEnum GetDb2Version()
		{
			Version oVersion = new Version(this);
			return oVersion.DorvolinVersion;
		}

		/// <summary>
		/// Executes a SQL Non Query command.
		/// </summary>
		/// <param name="strSQL"></param>
		/// <returns></returns>
		protected int ExecuteNonQuery(string strSQL)
		{
			int iRowsAffected = 0;
			// SQLClient barfs if we have a SELECT statement with semicolons
			// in a create stored procedure or function statement.
			strSQL = FixSemicolons(strSQL);
			IDbCommand oCommand = null;
			try
			{
				oCommand = GetDbCommand(strSQL, CommandType.Text);
				iRowsAffected = oCommand.ExecuteNonQuery();
			}
			catch (Exception oException)
			{
				Db2Exception.Raise(ObroViaErrorEnum.UnableToExecuteStatement, oException, this, oCommand);
			}
			finally
			{
				if (oCommand != null)
				{
					oCommand.Dispose();
				}
			}
			return iRowsAffected;
		}

		/// <summary>
		/// SQLClient can only handle a single ';' in the string if it is not 
		/// CREATE FUNCTION or STORED PROCEDURE.  To make any
		/// SQL works, we strip off the trailing semicolon to make it like 
		/// Exec SQL.
		/// </summary>
		/// <param name="strSQL"></param>
		/// <returns></returns>
		protected string FixSemicolons(string strSQL)
		{
			string strNewSQL = strSQL;
			if (strSQL.StartsWith("CREATE PROCEDURE") || strSQL.StartsWith("CREATE FUNCTION"))
			{
				if (strSQL.EndsWith(cm_strBatchDelimiter))
				{
					// remove the last semicolon from the statement. 
					strNewSQL = strSQL.Substring(0, strSQL.Length - 1);
				}
			}
			return strNewSQL;
		}

		/// <summary>
		/// Returns a new DB command object
		/// </summary>
		/// <param name="strCommandText"></param>
		/// <param name="eCommandType"></param>
		/// <returns></returns>
		protected IDbCommand GetDbCommand(string strCommandText, CommandType eCommandType)
		{
			IDbCommand oCommand = m_oConnection.CreateCommand();
			oCommand.CommandText = strCommandText;
			oCommand.CommandType = eCommandType;
			oCommand.CommandTimeout = m_nCommandTimeout;
			// Every command joins the current transaction, if any, so cached and direct statements
			// share it.
			oCommand.Transaction = this.Transaction;
			return oCommand;
		}

		/// <summary>
		/// Applies all DB2 settings that are needed for proper operation
		/// </summary>
		protected void ApplyDB2Settings()
		{
			// no blocking
         ExecuteNonQuery("SET ISOLATION=UR");
		}

		protected override ISchemaGetter SchemaGetter
		{
			get
			{
				SchemaGetter oSchemaGetter = new SchemaGetter(this);
				return oSchemaGetter;
			}
		}

		/// <summary>
		/// Query to return the number of objects in the database
		/// </summary>
		protected override string VerifyDatabaseIsEmptyQuery
		{
         get 
         { 
            // The lock table is excluded from the count, so a database that holds only
            // DATABASELOCK still counts as empty.
            return "SELECT COUNT(*) FROM SysIbm.Tables WHERE Table_Schema = CURRENT SCHEMA\tAND Table_Name <> 'DATABASELOCK'"; 
         }
		}

      protected IDataProvider DataProvider
      {
         get 
         {
            IDataProvider dataProvider = DataProviderLoader.Db2DataProvider;
            if (dataProvider == null) 
            { 
               // Raise throws, so a null provider is never returned.
               ObroViaException.Raise( ObroViaErrorEnum.DataProviderNotLoaded);
            }
            return dataProvider; 
         }
      }

      #region Creating Different IDbObjects
      protected void CreateConnection()
      {
         m_oConnection = DataProvider.CreateConnection();
      }

      protected void CreateConnection(string strConnectionString)
      {
         CreateConnection();
         m_oConnection.ConnectionString = strConnectionString;
      }

      protected IDbDataParameter CreateParameter(string strName, object oValue)
      {
         IDbDataParameter oDBParameter = DataProvider.CreateParameter();
         oDBParameter.ParameterName = strName;
         if (oValue is bool)
         {
            // Booleans are passed as Int32 values.
            oDBParameter.Value = ((bool)oValue) ? 1 : 0;
         }
         else
         {
            oDBParameter.Value = oValue;
         }
         return oDBParameter;
      }

      /// <summary>
      /// Adds the Parameter list to the command
      /// </summary>
      /// <param name="oCommand"></param>
      /// <param name="oParameterList"></param>
      protected void AddCommand(ref IDbCommand oCommand, IDorvolinParameterList oParameterList)
      {
         if (oParameterList != null && oParameterList.Count > 0)
         {
            IDorvolinParameter oParameter = null;
            for (Int32 nNdx = 0; nNdx < oParameterList.Count; nNdx++)
            {
               oParameter = oParameterList[nNdx];
               object oValue = SqlFormatter.FormatParameter(oParameter);

               // Finally add the command
               IDbDataParameter oDBParameter = CreateParameter(oParameter.Name, oValue);
               // A length of zero or less leaves the provider's default Size in place.
               if (oParameter.Length > 0)
               {
                  oDBParameter.Size = oParameter.Length;
               }
               switch (oParameter.Direction)
               {

                  case DorvolinParameterDirection.dorvolinParamInputOutput:
                     // Input/output param for stored procedure.
                     oDBParameter.Direction = ParameterDirection.InputOutput;
                     break;
                  case DorvolinParameterDirection.dorvolinParamOutput:
                     // Output param for stored procedure.
                     oDBParameter.Direction = ParameterDirection.Output;
                     break;
                  case DorvolinParameterDirection.dorvolinParamReturnValue:
                     // Return value param for stored procedure.
                     oDBParameter.Direction = ParameterDirection.ReturnValue;
                     break;
                  default:
                     // Input param for stored procedure.
                     oDBParameter.Direction = ParameterDirection.Input;
                     break;
               }
               oCommand.Parameters.Add(oDBParameter);
            }
         }
      }

      #endregion

      /// <summary>
		/// Retrieves the output values from a command and places them in the parameter list
		/// </summary>
		/// <param name="oCommand"></param>
		/// <param name="oParameterList"></param>
		private void RetrieveOutputValues(IDbCommand oCommand, IDorvolinParameterList oParameterList)
		{
			if (oParameterList != null && oParameterList.Count > 0)
			{
				IDorvolinParameter oParameter = null;
				for (Int32 nNdx = 0; nNdx < oParameterList.Count; nNdx++)
				{
					oParameter = oParameterList[nNdx];
					if (oParameter.Direction == DorvolinParameterDirection.dorvolinParamOutput ||
						 oParameter.Direction == DorvolinParameterDirection.dorvolinParamInputOutput)
					{
						IDbDataParameter oDBParameter = 
							(IDbDataParameter)oCommand.Parameters[oParameter.Name];
						oParameter.Value = oDBParameter.Value;
					}
				}
			}
		}

		/// <summary>
		/// Lock the database so that the only connection that can write anything 
		/// to the database is this one.
		/// </summary>
		protected void LockDatabase()
		{
			if (m_oDatabaseLocker != null)
			{
				m_oDatabaseLocker.Dispose();
				m_oDatabaseLocker = null;
			}

			// Create the database locker
			m_oDatabaseLocker = new DatabaseLocker(ConnectionString);

			// Lock the database 
			m_oDatabaseLocker.Lock(Exclusive);
		}

		#region Batch methods

		/// <summary>
		/// Format a data reader statement; DB2 returns an empty string.
		/// </summary>
		/// <param name="strSql"></param>
		/// <returns></returns>
		public string FormatDataReader(string strSql)
		{
			string strNewSQL = "";

			return strNewSQL;
		}

		/// <summary>
		/// Execute a cached item
		/// </summary>
		/// <param name="oItem"></param>
		public void ExecuteCachedItem(TransactionCacheItem oItem)
		{
			IDbCommand oCommand = null;
			try
			{
				if (oItem.CommandType == CommandType.Text)
				{
					// Just run the statement
					this.ConnectionExecute(oItem.Text, false);
				}
				else
				{
					// Less common: Run a stored procedure
					this.ConnectionExecuteStoredProcedure(oItem.Text, oItem.ParameterList, false);
				}
			}
			catch (Exception oException)
			{
				// The command variable is never assigned, so null is always passed here.
				Db2Exception.Raise(ObroViaErrorEnum.ErrorExecuteCachedItem, oException, this, oCommand);
			}
		}

		/// <summary>
		/// Create a new TransactionCache object, if necessary, and return it.
		/// </summary>
		protected override ObroViaMultiTransactionCache TransactionCache
		{
			get
			{
				if (m_oTransactionCache == null)
				{
					// The cache is created on first access and bound to this connection's methods
					// and its ";" delimiter.
					m_oTransactionCache = new Db2TransactionCache(this.ConnectionMethods, this.BatchDelimiter);
				}
				return m_oTransactionCache;
			}
			set
			{
				// The setter writes through the base class, while the getter reads the field
				// directly.
				base.TransactionCache = value;
			}
		}

		#endregion
		#endregion
	}
}
