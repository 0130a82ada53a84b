/*
 * Implements the Dorvolin connection for SQL Server by wrapping the inherited m_oConnection as a
 * SqlConnection and building every SqlCommand through GetDbCommand, which applies the configured
 * timeout and the current Transaction. Opening goes through OpenInternal, which opens the session,
 * sets user mode, XACT_ABORT, NOCOUNT, date format and isolation level in ApplySqlServerSettings,
 * and then notifies TransactionCache. Open can fall back to a list of stored passwords.
 * Maintenance calls such as Check, Repair, Compact, DeleteDatabase and Create issue ALTER DATABASE
 * and DBCC text, and several of them open and close the connection around their work. Changing the
 * connection string closes and reopens a connection that is already open.
 * ConnectionStringGenerator builds the strings from a DorvolinConfig.
 */
using System;
using System.Collections.Specialized;
using System.Data;
using System.Text;
using Galtarix;
using Galtarix.ObroVia;
using Galtarix.CaptureSS.Configuration;

using Galtarix.IObroVia;
using System.Data.SqlClient;

namespace Galtarix.ObroVia.Dbms.MsSql
{
	/// <summary>
	/// Heavyweight implementation of connection provider interface for Microsoft SQL Server.
	/// </summary>
	class Connection : DorvolinConnection, IDorvolinConnectionMethods
    {
        #region private consts and statics
        private const string cm_strSqlVarPreName = "@";
        private const string cm_strNOCOUNTON = "SET NOCOUNT ON;";
        private const string cm_strNOCOUNTOFF = "SET NOCOUNT OFF;";
        /// <summary>
        /// Wraps a statement so its row count is reported. For example, "UPDATE T SET x=1" becomes
        /// "SET NOCOUNT OFF;UPDATE T SET x=1;SET NOCOUNT ON;", which restores the NOCOUNT ON that
        /// ApplySqlServerSettings sets at open.
        /// </summary>
        private const string cm_strWantReturnFormatString = "SET NOCOUNT OFF;{0};SET NOCOUNT ON;";
        /// <summary>
        /// Separator ApplySqlServerSettings places between the settings it sends in one batch;
        /// BatchDelimiter also returns it to callers.
        /// </summary>
        private const string cm_strBatchDelimiter = "\r\n";  

        /// <summary>
        /// Static, so it is shared by all Connection instances in the process. After one
        /// non-exclusive open has run the multi-user check in ApplySqlServerSettings, later
        /// non-exclusive opens of any instance skip it. Nothing in this class resets it.
        /// </summary>
        private static bool m_bSetMultiUser;
        #endregion private consts and statics

        #region private members
        private string m_strConnectionString;
		/// <summary>
		/// Seconds GetDbCommand puts on each command; both constructors overwrite this default.
		/// </summary>
		private int m_nCommandTimeout = 30;
        /// <summary>
        /// Stays Unknown until GetSQLServerVersion fills it; the Version and Edition getters call
        /// that lazily.
        /// </summary>
        private Galtarix.IObroVia.DorvolinVersionEnum m_eVersion;
        private Galtarix.IObroVia.DorvolinEditionEnum m_eEdition;
        /// <summary>
        /// Makes a second Dispose call a no-op.
        /// </summary>
        private bool m_bAlreadyDisposed = false;    // Flag to detect redundant calls to Dispose
        #endregion private members

        #region constructors
        /// <summary> 
        /// Represents an SQL Server Database.
        /// </summary>
        public Connection(int nCommandTimeout)
		{
			// Creates the SqlConnection without a connection string, so ConnectionString must be
			// set before Open.
			m_oConnection = new System.Data.SqlClient.SqlConnection(); 
			m_nCommandTimeout = nCommandTimeout;
		}
		public Connection(string strConnectionString, int nCommandTimeout)
		{
			m_oConnection = new System.Data.SqlClient.SqlConnection();
            // IsOpen is false on the new SqlConnection, so SetConnectionString only stores the
            // string here and does not reopen anything.
            SetConnectionString(strConnectionString);
			m_nCommandTimeout = nCommandTimeout;
		}
        #endregion constructors

        #region properties
        public override string ConnectionString
        {
            get
            {
                return m_strConnectionString;
            }
            set
            {
                // Assigning this on an open connection closes it, applies the string and reopens
                // it, which runs ApplySqlServerSettings again.
                SetConnectionString(value);
            }
        }

        /// <summary>
        /// Gets the DorvolinFormatterhelper object.
        /// </summary>
        public override IDorvolinSQLFormatterHelper FormatterHelper
        {
            get
            {
                // A new helper is built on every read, so two reads never return the same
                // instance.
                FormatterHelper oSqlFormatterHelper = new FormatterHelper();
                return oSqlFormatterHelper;
            }
        }

        /// <summary>
        /// Gets the batch delimiter value for the current connection.
        /// </summary>
        public override string BatchDelimiter
        {
            get
            {
                return cm_strBatchDelimiter;
            }
        }

        public override IDorvolinConnectionMethods ConnectionMethods
        {
            get
            {
                return this;
            }
        }

        public override bool SupportsJoins
        {
            get
            {
                return true;
            }
        }

        public override string Name
        {
            get
            {
                // Reads the current database of the SqlConnection. ALTER DATABASE, DBCC and the
                // system-database checks all use this value, and after ChangeDatabase it reports
                // the new database.
                return m_oConnection.Database;
            }
        }

        /// <summary>
        /// Gets the version of the current connection
        /// </summary>
        public override Galtarix.IObroVia.DorvolinVersionEnum Version
        {
            get
            {
                // Lazy detection. If the server returns no version string, this stays Unknown and
                // every later read sends SELECT @@version again.
                if(m_eVersion == Galtarix.IObroVia.DorvolinVersionEnum.Unknown)
                {
                    GetSQLServerVersion();   
                }
                return m_eVersion;
            }
        }

        /// <summary>
        /// Gets the edition of the current connection.
        /// </summary>
        public override Galtarix.IObroVia.DorvolinEditionEnum Edition
        {
            get
            {
                if(m_eEdition == Galtarix.IObroVia.DorvolinEditionEnum.Unknown)
                {
                    // A version string that matches none of the edition keywords leaves Unknown,
                    // so every read of Edition queries the server again.
                    GetSQLServerVersion();   
                }
                return m_eEdition;
            }
        }
        public override Galtarix.IObroVia.DorvolinConnectionTypeEnum ConnectionType
        {
            get
            {
                return Galtarix.IObroVia.DorvolinConnectionTypeEnum.SQLServer;
            }
        }

        #endregion properties

        #region DorvolinConnectionProvider members

        #region connection methods


        /// <summary>
        /// Ignores all its arguments; for this provider, setup comes from the connection string.
        /// </summary>
        public override void Init(string strDbPath, bool bExclusive, bool bReadOnly, string strPwd)
        {}
		/// <summary>
		/// This function is for internal use only. It is a wrapper for the Open method.
		/// </summary>
		public override void Open()
		{
            try
            {
                // OpenInternal does nothing when the connection is not Closed, so calling Open on
                // an open connection is harmless.
                OpenInternal();
            }
            catch (Galtarix.ObroVia.MsSqlException exp)
            {
                // Keeps the low 16 bits of ErrorCode. For example, 0x00011034 & 0xFFFF = 0x1034 =
                // 4148.
                int nError = exp.ErrorCode & 0xFFFF;
                Galtarix.IObroVia.IDorvolinConfig oConfig = new DorvolinConfig("CONFIG_KEY_PLACEHOLDER");
                // Password retries run only for this error number when the config reports
                // IsAscentCaptureInstance; any other failure is rethrown unchanged by the bare
                // throw.
                if (nError == 4148 && oConfig.IsAscentCaptureInstance) 
                {
                    try
                    {
                        // The password that worked is discarded here, but the connection string
                        // keeps it because ReTryOldPWDs rebuilt the string before opening.
                        this.ReTryOldPWDs();
                    }
                    catch (Exception exp1)
                    {
                        // When no stored password opens the database, DatabaseOpen is raised
                        // around the retry failure, not the first exception.
                        ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.DatabaseOpen, exp1); 
                    }
                }
                else
                    throw;
            }
		}
        public override void Create()
        {
            try
            {
                Galtarix.IObroVia.IDorvolinConfig oConfig = new DorvolinConfig("CONFIG_KEY_PLACEHOLDER");
                ConnectionStringGenerator oConnStrGen = new ConnectionStringGenerator(oConfig);
                // The target database does not exist yet, so the connection first points at master
                // on the same server.
                string strConnectionString = oConnStrGen.MasterConnectionString;
                SetConnectionString(strConnectionString);
                // CreateInternal ends by switching to the new database's connection string, so
                // after Create the object points at the new database and is closed.
                CreateInternal(oConfig);
            }
            catch (Exception exp)
            {
                // Any failure, including DatabaseExists raised inside CreateInternal, is rewrapped
                // as DatabaseCreate.
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.DatabaseCreate, exp);
            }
        }

        /// <summary>
		/// This function is for internal use only. It is a wrapper for the Close method.
		/// </summary>
		public override void Close()
		{
			try
			{
                if (m_oConnection.State != ConnectionState.Closed)
                {
                    // Reverses the SINGLE_USER mode ApplySqlServerSettings set for an exclusive
                    // open. System databases never had their mode changed, so they are skipped.
                    if (Exclusive && !IsSqlSystemDatabase())
                    {
                        StringBuilder o = new StringBuilder();
                        o.AppendFormat("ALTER DATABASE {0} SET MULTI_USER WITH NO_WAIT", Name);
                        string sSQL = o.ToString();
                        Execute(sSQL, false);
                    }
					m_oConnection.Close();
                }
			}
            catch(Exception exp)
			{
                // Errors are passed to RaiseIfNotNetworkIOError with DatabaseClose, and that
                // method decides whether they surface.
                ObroVia.MsSqlException.RaiseIfNotNetworkIOError(ObroViaErrorEnum.DatabaseClose, exp);
			}
		}

		/// <summary>
		/// This function is for internal use only. It verifies if the database is currently open.
		/// </summary>
		public override bool IsOpen()
		{
			return m_oConnection.State == ConnectionState.Open;
		}

		/// <summary>
		/// This function is for internal use only. It is a wrapper for the changing 
        /// the SQL Server password.
		/// </summary>
        public override void ChangePassword(string strUserID, string strOld, string strNew)
		{
            // An empty old password becomes the SQL NULL keyword instead of an empty quoted
            // literal. Length is read directly, so strOld must not be null.
            if(strOld.Length > 0)
            {
                strOld = "'" + EscapeSqlLiteral(strOld) + "'";
            }
            else
            {
                strOld = "NULL";
            }
			// Each value has its quotes doubled by EscapeSqlLiteral. For example, old "ab", new
			// "c'd" and user "u" give EXEC sp_password 'ab','c''d','u'.
			string strSQL = "EXEC sp_password " + strOld + ",'" + EscapeSqlLiteral(strNew) + "','" + EscapeSqlLiteral(strUserID) + "'";
            try
            {
                Execute(strSQL, false);
                // Runs only after the server accepts the change. The stored string gets the new
                // password, and an open connection is reopened with it. RebuildConnectionString
                // only finds a segment that starts with exactly "password=".
                SetConnectionString(RebuildConnectionString(m_strConnectionString, strNew));
            }
            catch (Exception exp)
            {
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.PasswordChange, exp); 
            }
		}

        /// <summary>
        /// Is BLOB supported by the connection. 
        /// The current database connection does not allow BLOB storage
        /// </summary>
        public override bool SupportsBlobs()
        {
            return false;
        }
        /// <summary>
        /// This function is for internal use only. It checks the database for errors.
        /// </summary>
        public override string[] Check()
        {
            // Records whether the caller had the connection open so the finally block restores
            // that same state.
            bool bOpen = this.IsOpen();
            if (!bOpen)
                this.Open();

            string[] arrOut = null;
            try
            {

                // Puts the database in SINGLE_USER mode while DBCC CHECKDB runs; system databases
                // keep their mode.
                if (!IsSqlSystemDatabase())
                {
                    StringBuilder o = new StringBuilder();
                    o.AppendFormat("ALTER DATABASE {0} SET SINGLE_USER WITH NO_WAIT", Name);
                    string sSQL = o.ToString();
                    Execute(sSQL, false);
                }
                // TABLERESULTS returns the messages as rows, and NO_INFOMSGS drops informational
                // ones. A database with no findings therefore yields no rows.
                DorvolinDataReader oDataReader = (DorvolinDataReader)GetDataReader("DBCC CHECKDB ('" + EscapeSqlLiteral(Name) + "') WITH NO_INFOMSGS, TABLERESULTS");
                StringCollection collIntegrityResults = new StringCollection();

                // The header is always the first element, so a database with no findings returns a
                // one-element array.
                collIntegrityResults.Add("INTERGRITY CHECK RESULTS");
                while (oDataReader != null && !oDataReader.IsEOF())
                {
                    collIntegrityResults.Add((string)oDataReader.GetFieldValue("MessageText"));
                    oDataReader.MoveNextRow();
                }
                oDataReader.CloseReader();
                arrOut = new string[collIntegrityResults.Count];
                collIntegrityResults.CopyTo(arrOut, 0);
            }
            catch (Exception exp)
            {
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.CheckDataBase, exp);
            }
            finally
            {
                try
                {
                    // A non-exclusive connection goes back to MULTI_USER. An exclusive one stays
                    // SINGLE_USER, as ApplySqlServerSettings left it, until Close reverts it.
                    if (!Exclusive && !IsSqlSystemDatabase())
                    {
                        Execute("ALTER DATABASE " + Name + " SET MULTI_USER WITH NO_WAIT", false);
                    }
                }
                finally
                {
                    // The inner finally ensures a connection opened by Check is closed again even
                    // if the MULTI_USER statement throws.
                    if (!bOpen)
                        this.Close();
                }
            }
            return (arrOut);
        }

        /// <summary>
        /// This function is for internal use only. It repairs errors found on the database.
        /// </summary>
        public override void Repair()
        {
            try
            {
                // Repair neither opens the connection nor changes user mode. SQL Server accepts
                // the REPAIR options of DBCC CHECKDB only in single-user mode, which
                // ApplySqlServerSettings sets for exclusive connections.
                Execute("DBCC CHECKDB ([" + Name + "], REPAIR_REBUILD)", false);
            }
            catch (Exception exp)
            {
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.RepairDatabase, exp);
            }
        }

        /// <summary>
        /// This function is for internal use only. It shrinks the database file size down to its minimum size.
        /// </summary>
        public override void Compact()
        {
            // Uses the same pattern as Check: open only if needed, and close in finally only what
            // was opened here.
            bool bOpen = this.IsOpen();
            if (!bOpen)
                this.Open();
            try
            {
                Execute("DBCC SHRINKDATABASE ([" + Name + "])", false);
            }
            catch (Exception exp)
            {
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.CompactDatabase, exp);
            }
            finally
            {
                if (!bOpen)
                    this.Close();
            }
        }

        /// <summary>
		/// Deletes the database.
		/// </summary>
        public override void DeleteDatabase()
        {
            // The caller must close the connection first; otherwise DatabaseNotClosed is raised
            // before anything runs.
            if (IsOpen())
			{
                ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.DatabaseNotClosed);
			}
			try
			{
				// The name is captured while the connection still refers to the target, because
				// Name reports master after ChangeDatabase.
				string strDatabase = Name;

				// Open applies settings to the target database, and the session then moves to
				// master because a database cannot be dropped while the session is using it.
				Open();
                //Change the database to Master
				m_oConnection.ChangeDatabase("Master");
				//Execute the statement
				Execute("DROP DATABASE " + strDatabase, false);
			
				// Name is now master, so Close treats it as a system database and skips the
				// MULTI_USER statement.
				Close();
				
			}
            catch (Exception exp)
			{
                MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.DatabaseDelete, exp);
			}
        }
        /// <summary>
        /// This function is for internal use only. Change underlying connection to something else
        /// </summary>
        /// <param name="oConnection">Connection to use instead</param>
        public override void SetConnection(object oConnection)
        {
            // Replacing the underlying connection is refused, which keeps the SqlConnection cast
            // in GetDbCommand valid.
            ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.MethodNotSupported);
        }
        #endregion connection methods

        #region commands
        /// <summary>
        /// Opens on demand. Without bWantReturn, the session's NOCOUNT ON makes ADO.NET report -1
        /// rows for most statements; with it, the wrapper format string makes the real count come
        /// back.
        /// </summary>
        public int ConnectionExecute(string strSQL, bool bWantReturn)
        {
            if (! IsOpen())
            {
                Open();
            }
            if (bWantReturn)
            {
                strSQL = string.Format(cm_strWantReturnFormatString, strSQL);
            }
            return ExecuteNonQuery(strSQL);
        }
        public int ConnectionExecuteStoredProcedure(string strStatement,
                                        Galtarix.IObroVia.IDorvolinParameterList oParameterList,
                                        bool bWantReturn)
        {
            // Declared outside the try so a failure can pass the command to Raise.
            System.Data.IDbCommand oCommand = null;
            try
            {
                oCommand = GetDbCommand(strStatement, CommandType.StoredProcedure);
                AddCommand(ref oCommand, oParameterList);
                if (bWantReturn)
                {
                    // NOCOUNT is switched in separate batches on the same session around the
                    // procedure so its row count is returned, then switched back.
                    ExecuteNonQuery(cm_strNOCOUNTOFF);
                }
                int iRet = oCommand.ExecuteNonQuery();
                if (bWantReturn)
                {
                    ExecuteNonQuery(cm_strNOCOUNTON);
                }
                // Output and InputOutput values are copied into the caller's list after the call
                // has finished.
                RetrieveOutputValues(oCommand, oParameterList);
                return iRet;
            }
            catch(Exception exp)
            {
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.ExecuteStoredProcedure, exp, oCommand);
            }
            // Reached only if Raise returns instead of throwing.
            return 0;
        }

        public Galtarix.IObroVia.IDorvolinDataReader ConnectionGetDataReader(string strSQL)
        {
            System.Data.IDbCommand oCommand = null;
            System.Data.IDataReader oReader = null;
            // The backslash-newline fixup is applied to text queries here and in ExecuteNonQuery,
            // but not to stored procedure names.
            string sSQL = FixInvalidSequence(strSQL);
            try
            {
                oCommand = GetDbCommand(sSQL, CommandType.Text);
                oReader = oCommand.ExecuteReader();
                // The wrapper takes the open reader and the caller must call CloseReader. A
                // SqlConnection without MultipleActiveResultSets allows only one open reader, so
                // callers such as HasDatabase close it before further commands.
                return new DorvolinDataReader(oReader);
            }
            catch(Exception exp)
            {
                // Closes a reader opened before the failure so the connection can run further
                // commands.
                if (oReader != null)
                    oReader.Close();
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.ExecuteReader, exp, oCommand);
                // Rethrows the original exception if Raise returns, so this method never falls
                // through without a result.
                throw;
            }
        }

        public Galtarix.IObroVia.IDorvolinDataReader ConnectionGetDataReaderFromStoredProcedure(
                                    string strName,
                                    Galtarix.IObroVia.IDorvolinParameterList oParameterList
                                    )
        {
            System.Data.IDbCommand oCommand = null;
            System.Data.IDataReader oReader = null;
            try
            {
                oCommand = GetDbCommand(strName, CommandType.StoredProcedure);
                AddCommand(ref oCommand, oParameterList);
                oReader = oCommand.ExecuteReader();
                RetrieveOutputValues(oCommand, oParameterList);
                return new DorvolinDataReader(oReader);
            }
            catch(Exception exp)
            {
                if (oReader != null)
                    oReader.Close();
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.ExecuteReaderStoredProcedure, exp, oCommand);
            }
            // Reached only if Raise returns instead of throwing.
            return null;
        }

        /// <summary>
        /// Transactions for this provider are sent as SQL text built by these Format methods; the
        /// Connection*Transaction hooks below do nothing.
        /// </summary>
        public override string FormatBeginTransaction()
        {
            return "BEGIN TRANSACTION";
        }
        public override string FormatCommit()
        {
            return "COMMIT";
        }
        /// <summary>
        /// Rollback is sent directly as a text batch on the current session.
        /// </summary>
        public override void ConnectionExecuteRollbackTransaction()
        {
            ExecuteNonQuery("ROLLBACK");
        }
        /// <summary>
        /// Empty on purpose: begin and commit are carried by the text from FormatBeginTransaction
        /// and FormatCommit.
        /// </summary>
        public override void ConnectionBeginTransaction()
        {}
        public override void ConnectionCommitTransaction()
        {}
        public override void ConnectionRollbackTransaction()
        {}

        public string FormatStoredProcedure(string strName,
                                        Galtarix.IObroVia.IDorvolinParameterList oParameterList,
                                        bool bAsReader)
        {
            StringBuilder o = new StringBuilder().Append("EXEC ").Append(strName).Append(" ");
            if(oParameterList.Count > 0)
            {
                string data = FormatParameterList(oParameterList, true);
                o.Append(data);
            }
            return o.ToString();
        }

        /// <summary>
        /// Builds a call to a table-valued function with positional values, "SELECT * FROM f
        /// (&lt;v1&gt;,&lt;v2&gt;)". With no parameters the parentheses are left out.
        /// </summary>
        public string FormatFunction(string strName, Galtarix.IObroVia.IDorvolinParameterList oParameterList)
        {
            StringBuilder o = new StringBuilder().Append("SELECT * FROM ").Append(strName);
            if(oParameterList.Count > 0)
            {
                o.Append(" (");
                string data = FormatParameterList(oParameterList, false);
                o.Append(data);
                o.Append(")");
            }
            return o.ToString();
        }

        #endregion commands

        #region internals
        internal bool HasDatabase(string strDatabaseName)
        {
            bool bRet = false;
            // Looks the name up in master.dbo.sysdatabases with its quotes doubled; any returned
            // row means the database exists.
            string strSQL = "SELECT name FROM master.dbo.sysdatabases WHERE name='" + EscapeSqlLiteral(strDatabaseName) + "'";
            Galtarix.IObroVia.IDorvolinDataReader reader = this.GetDataReader(strSQL);

            bRet = ! reader.IsEOF();
            reader.CloseReader();
            return bRet;
        }

        /// <summary>
        /// Unlike Open, any exception starts the password retries. Returns the password that
        /// worked, or null when the first OpenInternal succeeds.
        /// </summary>
        internal string OpenReTryOldPWDs()
        {
            try
            {
                OpenInternal();
            }
            catch (Exception)
            {
                try
                {
                    return ReTryOldPWDs();
                }
                catch (Exception exp1)
                {
                    ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.DatabaseOpen, exp1); 
                }
            }
            return null;
        }

        internal void OpenInternal()
        {
            try
            {
                // Opens only from Closed; other states such as Open or Broken are left unchanged.
                if (m_oConnection.State == ConnectionState.Closed)
                {
                    m_oConnection.Open();
                    // These settings belong to the session, so they are sent again on each
                    // physical open. Strings from ConnectionStringGenerator set Pooling=false, so
                    // each Open starts a fresh session.
                    this.ApplySqlServerSettings();
                    TransactionCache.OnOpen();
                }
            }
            catch (Exception exp)
            {
                // Closes a half-opened connection so the next attempt starts from Closed;
                // otherwise OpenInternal would skip the open.
                if (m_oConnection.State != ConnectionState.Closed)
                    m_oConnection.Close();
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.DatabaseOpen, exp); 
            }
        }
        internal void CreateInternal(Galtarix.IObroVia.IDorvolinConfig oConfig)
        {
            // Runs against master, using the connection string Create set before calling this.
            Open();
            if (HasDatabase(oConfig.SqlDatabase))
            {
                ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.DatabaseExists);
            }
            // The configured name is placed into the statement as it is, without brackets or
            // quoting.
            Execute("CREATE DATABASE " + oConfig.SqlDatabase, false);
            // Always turn off Auto_Close, we are using SQL Server named instances with connection pooling
            this.EnableAutoClose(oConfig.SqlDatabase, false);
            // Closes before switching strings, so SetConnectionString does not reopen the
            // connection on the new database.
            Close();
            ConnectionStringGenerator oConnStringGen = new ConnectionStringGenerator(oConfig);
            this.SetConnectionString(oConnStringGen.ConnectionString);
        }
        #endregion internals

        #region helper methods
        bool IsSqlSystemDatabase()
        {
            return IsSqlSystemDatabase(Name);
        }
        /// <summary>
        /// Case-insensitive search of the name within the pipe-joined list. For example, "MSDB"
        /// gives true and "Sales" gives false.
        /// </summary>
        bool IsSqlSystemDatabase(string strDatabase)
        {
            string sSystemDbs = "master|tempdb|model|msdb";
            return sSystemDbs.IndexOf(strDatabase, StringComparison.OrdinalIgnoreCase) >= 0;			
        }
        void EnableAutoClose(string strDatabase, bool bEnable)
        {
            // System databases keep their AUTO_CLOSE setting; only user databases are altered.
            if (!IsSqlSystemDatabase(strDatabase))
            {
                StringBuilder o = new StringBuilder();
                o.AppendFormat("ALTER DATABASE {0} SET AUTO_CLOSE {1} WITH NO_WAIT", strDatabase, bEnable ? "ON" : "OFF");
                Execute(o.ToString(), false);
            }
        }
        void SetConnectionString(string strConnectionString)
        {
            // SqlConnection accepts a new ConnectionString only while closed, so an open
            // connection is closed, updated and reopened through Open, which reapplies the session
            // settings.
            bool bIsOpen = IsOpen();
            if(bIsOpen)
            {
                m_oConnection.Close();
            }

            this.m_strConnectionString = strConnectionString;
            m_oConnection.ConnectionString = this.m_strConnectionString;

            if(bIsOpen)
            {
                Open();
            }
        }
        static string EscapeSqlLiteral(string strValue)
        {
            // Doubles single quotes for use inside a single-quoted literal, so "it's" becomes
            // "it''s"; null passes through. Identifiers are not escaped by this.
            return strValue == null ? null : strValue.Replace("'", "''");
        }
        /// <summary>
        /// The developers have ask for several SA passwords.
        /// In this try the most common passwords will be try in 
        /// order to connect
        /// </summary>
        /// <returns>Return the good password</returns>
        string ReTryOldPWDs()
        {
            // The candidate passwords come from the workspace, requested for the Unknown version.
            StringCollection OldStandardPwds = Galtarix.IObroVia.DorvolinWorkspace.GetOldStandardPwds(Galtarix.IKfxDb.ACVersionsEnum.Unknown);

            // Holds the most recent failure so it can be rethrown after the loop.
            Exception exp = null;

            // Passwords are tried in list order and the first one that opens is returned. If none
            // works, the last failure is thrown. Each attempt opens through OpenInternal, so
            // ApplySqlServerSettings and TransactionCache.OnOpen run on success.
            foreach(string sPwd in OldStandardPwds)
            {
                try
                {
                    SetConnectionString(RebuildConnectionString(m_strConnectionString, sPwd));
                    OpenInternal();
                    return sPwd;
                }
                catch (Exception exp1)
                {
                    exp = exp1;
                }
            }

            // With an empty list, exp is still null here, and throwing null raises a
            // NullReferenceException.
            if (!IsOpen())
                throw exp;

            // Reached only when no attempt returned but the connection is open anyway.
            return null;
        }

        /// <summary>
        /// Splits on ';' and finds the first segment that starts with exactly "password="
        /// (case-sensitive, no leading space). For example, "server=s;password=old;Database=d" with
        /// "new" gives "server=s;password=new;Database=d". With an empty new password the segment
        /// is removed, leaving ";;". With no segment and no new password the result is null;
        /// otherwise ";password=new" is appended.
        /// </summary>
        string RebuildConnectionString(string strConnectionString, string strPwd)
        {
            string strOldPassword = "";
            char[] charArray = new char[]{';'};
            string[] arrApplicationName = strConnectionString.Split(charArray);
            for(int i = 0 ; i < arrApplicationName.Length; i++)
            {
                if(arrApplicationName[i].StartsWith("password="))
                {
                    strOldPassword = arrApplicationName[i];
                    break;
                }
            }
            string strRet = null;

            if(strOldPassword.Length > 0)
            {
                if(strPwd != null && strPwd.Length > 0)
                {
                    strRet = strConnectionString.Replace(strOldPassword, "password=" + strPwd);
                }
                else
                {
                    strRet = strConnectionString.Replace(strOldPassword, "");
                }
            }
            else
            {
                if(strPwd != null && strPwd.Length > 0)
                {
                    strRet = strConnectionString + ";password=" + strPwd;
                }
            }

            return strRet;
        }

        void GetSQLServerVersion()
        {
            // Reset first so a failed or empty query leaves both values Unknown.
            m_eVersion = DorvolinVersionEnum.Unknown;
            m_eEdition = DorvolinEditionEnum.Unknown;

            StringBuilder oVerBuilder = new StringBuilder();
            bool bIsOpen = this.IsOpen();
            if(!bIsOpen)
            {
                this.Open();
            }
            oVerBuilder.Append("SELECT @@version");
            // may throw
            string sVersionString = "";
            Galtarix.IObroVia.IDorvolinDataReader reader = GetDataReader(oVerBuilder.ToString());  
            if (!reader.IsEOF())
            {
                sVersionString = (string) reader.GetFieldValue( (int)0);
            }

            reader.CloseReader();
            // Closes only a connection this method opened, after the reader is closed.
            if (!bIsOpen)
                this.Close();

            if ( (sVersionString != null) && (sVersionString.Length > 0))
            {
                // normalize
                sVersionString = sVersionString.ToUpperInvariant();

                // Any non-empty version string maps to SQLServer2000, whatever its content.
                // Editions are tested in order and the first match wins, so a string containing
                // both "EXPRESS EDITION" and "ENTERPRISE" gives Express. The string was
                // upper-cased, so the keywords are upper case.
                m_eVersion = DorvolinVersionEnum.SQLServer2000;

                // determine edition
                if (sVersionString.IndexOf("DESKTOP ENGINE") >= 0 ||
                    sVersionString.IndexOf("EXPRESS EDITION") >= 0)
                    m_eEdition = DorvolinEditionEnum.Express;
                else if (sVersionString.IndexOf("DEVELOPER") >= 0)
                    m_eEdition = DorvolinEditionEnum.Developer;
                else if (sVersionString.IndexOf("STANDARD") >= 0)
                    m_eEdition = DorvolinEditionEnum.Standard;
                else if (sVersionString.IndexOf("ENTERPRISE") >= 0)
                    m_eEdition = DorvolinEditionEnum.Enterprise;
            }
        }
        #endregion helper methods

        #region command sub-functions
        /// <summary>
        /// Runs one text batch and returns the affected-row count, which is -1 under NOCOUNT ON.
        /// iRet stays 0 if Raise returns.
        /// </summary>
        protected int ExecuteNonQuery(string strSQL)
        {
            int iRet = 0;
            System.Data.IDbCommand oCommand = null;
            string sSQL = FixInvalidSequence(strSQL);
            try
            {
                oCommand = GetDbCommand(sSQL, CommandType.Text);
                iRet = oCommand.ExecuteNonQuery();
            }
            catch (Exception exp)
            {
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.ExecuteNonQuery, exp, this, oCommand);
            }

            return iRet;
        }

        protected System.Data.IDbCommand GetDbCommand(string strCommandText, CommandType eCommandType)
        {
            // The cast depends on m_oConnection being a SqlConnection, as both constructors create
            // it and SetConnection refuses a replacement.
            System.Data.SqlClient.SqlConnection oSqlConnection = (System.Data.SqlClient.SqlConnection)m_oConnection;
            System.Data.IDbCommand oCommand = new SqlCommand(strCommandText, oSqlConnection);
			oCommand.CommandType = eCommandType;
			oCommand.CommandTimeout = m_nCommandTimeout;
			// SqlClient requires commands on a connection with a pending local transaction to
			// carry that transaction, so the inherited Transaction is attached to each command.
			oCommand.Transaction = Transaction;
            return oCommand;
        }

        /// <summary>
        /// Called by OpenInternal right after the physical open, before TransactionCache.OnOpen.
        /// </summary>
        protected void ApplySqlServerSettings()
        {
            StringBuilder o = new StringBuilder();
            if (!IsSqlSystemDatabase())
            {
                // Exclusive connections ask for SINGLE_USER and others for MULTI_USER; the text is
                // built before deciding whether to run it.
                o.AppendFormat("ALTER DATABASE {0} SET {1} WITH NO_WAIT", Name,
                                                                          Exclusive ? "SINGLE_USER" : "MULTI_USER");
                // SINGLE_USER is applied on every exclusive open; MULTI_USER is handled only on
                // the first non-exclusive open in the process.
                if (Exclusive)
                {
                    ExecuteNonQuery(o.ToString());
                }
                else if (!m_bSetMultiUser)
                {
                    // HACK We have to query if this is needed since the developer
                    // has chosen to ignore the NO_WAIT flag and this coomand may
                    // block indefinitely
                    try
                    {
                        bool bNeedsSetting = true;
                        IDorvolinDataReader oReader = null;
                        try
                        {
                            // Reads the current UserAccess value. A trimmed, case-insensitive
                            // "MULTI_USER" means the ALTER is skipped.
                            oReader = ConnectionGetDataReader("SELECT DATABASEPROPERTYEX('" + EscapeSqlLiteral(Name) + "', 'UserAccess') AS UserAcess");
                            if (!oReader.IsEOF())
                            {
                                string strMode = oReader.GetFieldValue(0).ToString().Trim();
                                if (string.Compare(strMode, "MULTI_USER", true) == 0)
                                {
                                    bNeedsSetting = false;
                                }
                            }
                        }
                        catch
                        {
                            // Ignore, the setting is applied anyway
                        }
                        finally
                        {
                            if (oReader != null)
                                oReader.CloseReader();
                        }
                        if (bNeedsSetting) // otherwise we get an exception but the value is set correctly
                        {
                            ExecuteNonQuery(o.ToString());
                        }
                    }
                    catch (Exception)
                    {
                        // Ignore, any error here will occur again below
                    }
                    // Set even when the check or the ALTER failed, so the multi-user step is not
                    // attempted again in this process.
                    m_bSetMultiUser = true;
                }
                // new cmd string before next execute
                o = new StringBuilder();
            }
			// Sends one batch: XACT_ABORT ON makes a runtime error roll back the whole
			// transaction, NOCOUNT ON suppresses row-count messages, DATEFORMAT YMD fixes how date
			// strings are read, and READ UNCOMMITTED lets reads see uncommitted rows.
			o.Append("SET XACT_ABORT ON");
			o.Append(cm_strBatchDelimiter);

			o.Append(cm_strNOCOUNTON);
			o.Append(cm_strBatchDelimiter);

			o.Append("SET DATEFORMAT YMD");
			o.Append(cm_strBatchDelimiter);

			o.Append("SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED");
            o.Append(cm_strBatchDelimiter);

            string strSQL = o.ToString();
            ExecuteNonQuery(strSQL);
        }

        /// <summary>
        /// override the base Dispose(bool) to ensure reentrancy and clean up
        /// </summary>
        /// <param name="bIsDisposing"></param>
        protected override void Dispose(bool bIsDisposing)
        {
            // The flag is set only after base.Dispose returns, so if the base throws, a later call
            // tries again.
            if (!m_bAlreadyDisposed)
            {
                try
                {
                    if (bIsDisposing)
                    {
                        // The SqlConnection is disposed only on the explicit Dispose path, not
                        // when called with bIsDisposing false.
                        if (m_oConnection != null)
                        {
                            m_oConnection.Dispose();
                        }
                    }
                }

                // Cleanup to make sure our lowest derived class cleans up.
                finally
                {
                    base.Dispose(bIsDisposing);
                }
                m_bAlreadyDisposed = true;
            }
        }

        /// <summary>
        /// Allows the derived classes access to a database specific IDorvolinSchemaGetter
        /// </summary>
        protected override ISchemaGetter SchemaGetter
        {
            get
            {
                // A new schema getter bound to this connection is built on each read.
                ISchemaGetter oSchemaGetter = new SchemaGetter(this);
                return oSchemaGetter;
            }
        }

        protected override string VerifyDatabaseIsEmptyQuery
        {
            get 
            {
                // The base class runs this query; it counts sysobjects rows whose Category is 0.
                return "SELECT COUNT(*) FROM sysobjects WHERE Category = 0";
            }
        }
        
        /// <summary>
        /// Turns each Dorvolin parameter into a SqlParameter named with the @ prefix and a value
        /// from SqlFormatter.FormatParameter.
        /// </summary>
        protected void AddCommand(ref System.Data.IDbCommand oCommand, IDorvolinParameterList oParameterList)
        {
            if(oParameterList != null && (oParameterList.Count > 0))
            {
                IDorvolinParameter oParam = null;
                for(int i = 0; i < oParameterList.Count; i++)
                {
                    oParam = oParameterList[i];

                    string parameterName = cm_strSqlVarPreName + oParam.Name;
                    object pValue = SqlFormatter.FormatParameter(oParam);

                    System.Data.SqlClient.SqlParameter sqlParameter = new SqlParameter(parameterName, pValue);
                    // A positive Length sets Size, but Numeric and Decimal parameters then have
                    // Size forced to 38 whatever their Length.
                    if(oParam.Length > 0)
                    {
                        sqlParameter.Size = oParam.Length;
                    }
                    if(oParam.DataType == ObroViaDataTypeEnum.Numeric || oParam.DataType == ObroViaDataTypeEnum.Decimal)
                    {
                        sqlParameter.Size = 38;
                    }
                    // Any direction not listed, including the default, maps to Input.
                    switch(oParam.Direction)
                    {
                        case DorvolinParameterDirection.InputOutput:
                            sqlParameter.Direction = ParameterDirection.InputOutput;
                            break;
                        case DorvolinParameterDirection.Output:
                            sqlParameter.Direction = ParameterDirection.Output;
                            break;
                        case DorvolinParameterDirection.ReturnValue:
                            sqlParameter.Direction = ParameterDirection.ReturnValue;
                            break;
                        default:
                            sqlParameter.Direction = ParameterDirection.Input;
                            break;
                    }
                    oCommand.Parameters.Add(sqlParameter);
                }
            }
        }
        /// <summary>
        /// Copies values back only for Output and InputOutput parameters, looking each up by the
        /// @-prefixed name; ReturnValue parameters are not copied.
        /// </summary>
        private void RetrieveOutputValues(IDbCommand oCommand, IDorvolinParameterList oParameterList)
        {
            if(oParameterList != null && (oParameterList.Count > 0))
            {
                IDorvolinParameter oParam = null;
                for(int i = 0; i < oParameterList.Count; i++)
                {
                    oParam = oParameterList[i];
                    if(oParam.Direction == DorvolinParameterDirection.Output || oParam.Direction == DorvolinParameterDirection.InputOutput)
                    {
                        string pName = cm_strSqlVarPreName + oParam.Name;
                        IDbDataParameter parameter = (IDbDataParameter)oCommand.Parameters[pName];
                        oParam.Value = parameter.Value;
                    }
                }
            }            
        }
        private string FormatParameterList(IDorvolinParameterList oParameterList, bool bIncludeParamName)
        {
            string strComma = "";
            IDorvolinParameter oParam = null;
            StringBuilder o = new StringBuilder();
            for(int i = oParameterList.Count - 1, j = 0 ; j <= i ; j++)
            {
                oParam = oParameterList[j];
                o.Append(strComma);
                if(bIncludeParamName)
                {
                    o.Append(cm_strSqlVarPreName).Append(oParam.Name).Append("=");
                }
                string fValue = SqlFormatter.Format(oParam.DataType, oParam.Value);
                o.Append(fValue);
                strComma = ",";
            }
            return o.ToString();
        }
        /// <summary>
        /// In T-SQL a backslash followed by a line break inside a string literal continues the
        /// line, so both characters would be dropped. The pair is rewritten as literal
        /// concatenation instead, for example 'a\&lt;LF&gt;b' becomes 'a' + CHAR(92) + CHAR(10) +
        /// N'b'. This assumes the pair is inside a single-quoted literal.
        /// </summary>
        private string FixInvalidSequence(string strSQL)
        {
            // workaround for quark provider bug, dts-0349900
            return strSQL
                        .Replace("\\\n", "' + CHAR(92) + CHAR(10) + N'")
                        .Replace("\\\r", "' + CHAR(92) + CHAR(13) + N'");
        }
        #endregion command sub-functions

        #region dead methods
        /// <summary>
        /// Returns the SQL unchanged; this provider needs no reader-specific rewrite.
        /// </summary>
        public string FormatDataReader(string strSql)
        {
            return strSql;
        }
        #endregion
		#endregion DorvolinConnectionProvider members

        /// <summary>
        /// Replays one cached item: text goes through ConnectionExecute and anything else through
        /// ConnectionExecuteStoredProcedure, both without row-count wrapping. Any failure is
        /// rewrapped as ExecuteTransactionCacheFailedItem.
        /// </summary>
        public void ExecuteCachedItem(TransactionCacheItem oItem)
        {
            System.Data.IDbCommand oCommand = null;
            try
            {
                if (oItem.CommandType == CommandType.Text)
                {
                    ConnectionExecute(oItem.Text, false);
                }
                else
                {
                    ConnectionExecuteStoredProcedure(oItem.Text, oItem.ParameterList, false);
                }
            }
            catch(Exception exp)
            {
                ObroVia.MsSqlException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.ExecuteTransactionCacheFailedItem, exp, this, oCommand);
            }
        }

    }
    #region helper classes
    /// <summary>
	/// This class is for internal use only. This is used with the MSSQL connection provider.
	/// </summary>
    public class ConnectionStringGenerator
    {
        /// <summary>
        /// The constructor casts to the concrete DorvolinConfig, so other IDorvolinConfig
        /// implementations fail there.
        /// </summary>
        private DorvolinConfig m_oConfig;
        /// <summary>
        /// User ID used with SQL authentication when the config reports IsAscentCaptureInstance.
        /// </summary>
        private const string cm_strMSDEUserID = "sa";

        internal ConnectionStringGenerator()
        {
			m_oConfig = new DorvolinConfig("CONFIG_KEY_PLACEHOLDER");
        }
        
        internal ConnectionStringGenerator(Galtarix.IObroVia.IDorvolinConfig oConfig)
        {
            m_oConfig = (DorvolinConfig) oConfig;
        }
        internal string ConnectionString
        {
            get
            {
                // Uses the configured database and password.
                return GetConnectionString(m_oConfig.SqlDatabase, m_oConfig.SqlPassword);
            }
        }
        internal string MasterConnectionString
        {
            get
            {
                // Same server and credentials with master as the database; Create uses it before
                // the target exists.
                return GetAlternateDbSqlConnectionString("master");
            }
        }
        internal string GetAlternateDbSqlConnectionString(string strDatabase)
        {
            // Password should be the same for all databases
            // in the SQL Server instance
            return GetConnectionString(strDatabase, m_oConfig.SqlPassword);
        }
        protected string GetConnectionString(string strDatabase, string strPassword)
        {
            // Chooses the instance: with standard architecture, SqlStandardInstance when
            // IsAscentCaptureInstance is set and SqlServerInstance otherwise; without it,
            // SqlEnterpriseInstance.
            string s = m_oConfig.IsStandardArchitecture ? (m_oConfig.IsAscentCaptureInstance ? m_oConfig.SqlStandardInstance : m_oConfig.SqlServerInstance) : m_oConfig.SqlEnterpriseInstance;
            string strUserIdPassword = "";
            if (!m_oConfig.SqlAuthentication)
            {
                strUserIdPassword = "Integrated Security=SSPI";
            }
            else
            {
                // In the IsAscentCaptureInstance case the fixed user and
                // DorvolinConfig.MsdePassword are used and strPassword is ignored. Otherwise the
                // password pair is added only when strPassword is non-empty.
                strUserIdPassword = m_oConfig.IsAscentCaptureInstance ?
                     ";User ID=" + cm_strMSDEUserID + ";password=" + DorvolinConfig.MsdePassword :
                     ";User ID=" + m_oConfig.SqlUserID + (strPassword != null && strPassword.Length > 0 ? ";password=" + strPassword : "");
            }
            strDatabase = strDatabase != null && strDatabase.Length > 0 ? ";Database=" + strDatabase + ";" : "";
            Application oApplication = new Application();
            // For example, with integrated security this gives "Application Name=A;Pooling=false;
            // server=S;Integrated Security=SSPI;Database=D;". With SQL authentication it gives
            // "...server=S;;User ID=u;password=p;Database=D;". The lowercase "password=" is what
            // RebuildConnectionString searches for.
            return "Application Name=" + oApplication.Name + ";Pooling=false; server=" + s + ";" + strUserIdPassword + strDatabase;
        }
    }
	/// <summary>
	/// This class is for internal use only. This serves as the base class for Microsoft SQL Server data type formatter and parser.
	/// </summary>
    class FormatterHelper : DorvolinSqlFormatterHelper
    {
        /// <summary>
        /// Adds no members; all formatting and parsing behaviour comes from
        /// DorvolinSqlFormatterHelper.
        /// </summary>
        public FormatterHelper()
            : base()
        { }
    }
    #endregion helper classes
}
