using System;
using System.Data;
using System.Data.OleDb;
using System.IO;
using Galtarix.RENLETEC.Interop;
using Galtarix.IObroVia;
using Galtarix.DorvolinFileSys.Interop;
using Galtarix.MSJRO.Interop;

namespace Galtarix.ObroVia.Dbms.AdoAccess
{
    /// <summary>
    /// Access connection class
    /// </summary>
    internal class Connection : DorvolinConnection, IDorvolinConnectionMethods
    {
        /// <summary>
        /// Jet 4.0 is the only provider this class connects with.
        /// </summary>
        private const string cm_strProvider = "Provider=Microsoft.Jet.OLEDB.4.0;";
        private const string cm_strDataSource = "Data Source=";
        /// <summary>
        /// Appended only for exclusive opens, so no other process can read or write the file while
        /// it is open.
        /// </summary>
        private const string cm_strExclusive = ";Mode=Share Deny Read|Share Deny Write";
        /// <summary>
        /// This disables OLE DB session pooling so that closing the connection releases the file
        /// handle. DoCompact strips this exact text from the string, so both places must keep the
        /// same spelling, including the space after "=".
        /// </summary>
        private const string cm_strDisableResourcePooling = ";OLE DB SERVICES= -2";

        private const string cm_strBeginTransaction = "BEGIN TRANSACTION";
        private const string cm_strCommitTransaction = "COMMIT TRANSACTION";
        private const string cm_strRollbackTransaction = "ROLLBACK TRANSACTION";

        private string m_strFile;
        private string m_strPassword;
        /// <summary>
        /// Tracks the single SQL-level transaction started through Execute; nested transactions are
        /// rejected.
        /// </summary>
        private bool m_bIsInTransaction;
        private bool m_bAlreadyDisposed;

        /// <summary>
        /// Default constructor.
        /// </summary>
        public Connection()
        {
            m_oConnection = new OleDbConnection();
        }

        /// <summary>
        /// Constructor that accepts a file name.
        /// </summary>
        public Connection(string strDbFile)
        {
            m_oConnection = new OleDbConnection();
            // An empty password leaves the password clause out of the connection string.
            Init(strDbFile, false, false, "");
        }

        /// <summary>
        /// Constructor that accepts a file name and a password.
        /// </summary>
        public Connection(string strDbFile, string strPwd)
        {
            m_oConnection = new OleDbConnection();
            Init(strDbFile, false, false, strPwd);
        }

        /// <summary>
        /// Initializes the connection.
        /// </summary>
        public override void Init(string strDbPath, bool bExclusive, bool bReadOnly, string strPwd)
        {
            try
            {
                m_strFile = strDbPath;
                m_strPassword = strPwd;

                // The path is concatenated as it stands, so m_strFile must match the Data Source
                // text exactly. DoCompact later finds it there by plain string replacement.
                string strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + m_strFile +
                                        cm_strDisableResourcePooling;
                if (bExclusive)
                {
                    strConnection += cm_strExclusive;
                }
                // A null password throws here, and the error is re-raised as DB_E_UNABLETOINIT;
                // callers pass "" when there is no password.
                if (m_strPassword.Length > 0)
                {
                    strConnection += ";Jet OLEDB:Database Password=" + m_strPassword;
                }


                m_oConnection.ConnectionString = strConnection;
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_UNABLETOINIT, oEx);
            }
        }

        #region Properties

        /// <summary>This method returns the file name.</summary>
        /// <returns> 
        ///   <para>The file name as a string.</para>
        /// </returns>
        public override string Name
        {
            get { return m_strFile; }
        }

        /// <summary>
        /// This property describes whether the database supports table joins.
        /// </summary>
        /// <returns>
        ///   <para>TRUE when supported, FALSE otherwise.</para>
        /// </returns>
        public override bool SupportsJoins
        {
            get { return true; }
        }

        /// <summary>
        /// This property returns the version of the current database.
        /// </summary>
        public override DorvolinVersionEnum Version
        {
            get { return DorvolinVersionEnum.DORVOLIN_VERSION_550; }
        }

        /// <summary>
        /// This property returns the edition of the current database.
        /// </summary>
        public override DorvolinEditionEnum Edition
        {
            get { return DorvolinEditionEnum.DORVOLIN_EDITION_DEMO; }
        }

        /// <summary>
        /// This property returns the connection type.
        /// </summary>
        public override DorvolinConnectionTypeEnum ConnectionType
        {
            get { return DorvolinConnectionTypeEnum.DORVOLIN_CONNECTION_TYPE_ADO; }
        }

        /// <summary>
        /// This property returns the connection string.
        /// </summary>
        public override string ConnectionString
        {
            get { return m_oConnection.ConnectionString; }
        }

        /// <summary>
        /// This property gets or sets transaction cache retry flag
        /// </summary>
        public override bool TransactionCacheRetryEnabled
        {
            get { return false; }
            set { }
        }


        public override IDorvolinSQLFormatterHelper FormatterHelper
        {
            // A new helper is returned on every call; it holds no state.
            get { return new FormatterHelper(); }
        }

        #endregion

        #region Interface IDorvolinConnection

        /// <summary>
        /// Opens a database connection.
        /// </summary>
        public override void Open()
        {
            try
            {
                // Opening an already open or broken connection is skipped rather than raising an
                // error.
                if (m_oConnection.State == ConnectionState.Closed)
                {
                    m_oConnection.Open();
                }
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_UNABLETOOPEN, oEx);
            }
        }

        /// <summary>
        /// Creates a new database connection
        /// </summary>
        public override void Create()
        {

        }

        /// <summary>
        /// Closes the current database connection.
        /// </summary>
        public override void Close()
        {
            try
            {
                if (m_oConnection.State != ConnectionState.Closed)
                {
                    m_oConnection.Close();
                }
                // The OleDbConnection is disposed on every Close and replaced by a new instance
                // with the same connection string, so this object can be reopened afterwards.
                string strConnection = m_oConnection.ConnectionString;
                m_oConnection.Dispose();
                m_oConnection = new OleDbConnection();
                m_oConnection.ConnectionString = strConnection;

                // Releasing the provider pool and forcing a collection lets Jet drop its lock on
                // the file before a compact, move or delete.
                OleDbConnection.ReleaseObjectPool();
                GC.Collect();
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_CLOSINGCONNECT, oEx);
            }
        }

        /// <summary>Returns whether the connection is open or closed.</summary>
        /// <returns>
        ///   <para>TRUE if the connection is open, FALSE otherwise.</para> 
        /// </returns>
        public override bool IsOpen()
        {
            return (m_oConnection.State == ConnectionState.Open);
        }

        /// <summary>Begins a transaction.</summary>
        public override void BeginTransaction()
        {
            // Raise throws, so a second Begin never reaches the flag change below.
            if (m_bIsInTransaction)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_ALREADYINTRANSACTION);
            }
            // The flag is set before the statement runs and cleared again if it fails, so a failed
            // Begin leaves the state unchanged.
            m_bIsInTransaction = true;

            try
            {
                Execute(cm_strBeginTransaction, false);
            }
            catch (Exception oEx)
            {
                m_bIsInTransaction = false;
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_BEGINTRANSACT, oEx);
            }
        }

        /// <summary>Commits the current transaction.</summary>
        public override void CommitTransaction()
        {
            if (m_bIsInTransaction == false)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTINTRANSACTION);
            }

            try
            {
                // The flag is cleared only after a successful commit; if the commit fails, the
                // transaction still counts as open and can be rolled back.
                Execute(cm_strCommitTransaction, false);
                m_bIsInTransaction = false;
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_COMMITTRANSACT, oEx);
            }
        }

        /// <summary>Rolls back the current transaction.</summary>
        public override void RollbackTransaction()
        {
            if (m_bIsInTransaction == false)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTINTRANSACTION);
            }

            try
            {
                Execute(cm_strRollbackTransaction, false);
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_ROLLBACKTRANSACT, oEx);
            }
            finally
            {
                // The flag is cleared even when the rollback fails, so a new transaction can
                // always be started afterwards.
                m_bIsInTransaction = false;
            }
        }

        /// <summary>
        /// Flush the local transaction cache to the database.
        /// </summary>
        public override void FlushTransactionCache()
        {

        }

        /// <summary>This method executes a SQL statement.</summary>
        /// <param name="strSQL">
        ///   <para>SQL statement.</para>
        /// </param>
        /// <param name="bWantReturn">
        ///   <para>Specifies whether to return the number of rows affected by the statement.</para>
        /// </param>
        /// <returns>
        ///   <para>Number of rows affected by the statement.</para>
        /// </returns>
        public override int Execute(string strSQL, bool bWantReturn)
        {
            // bWantReturn is ignored; the affected row count is always returned, and it is 0 when
            // Raise reports a failure.
            int nAffectedRows = 0;

           // The connection must already be open; this method never opens it, unlike
           // ConnectionExecute.
           try
            {
                using (OleDbCommand oDbCommand = GetDbCommand(strSQL, CommandType.Text))
                {
                    nAffectedRows = oDbCommand.ExecuteNonQuery();
                }
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_EXECUTE, oEx);
            }
            return nAffectedRows;
        }

        /// <summary>This method executes a stored procedure.</summary>
        /// <param name="strName">
        ///   <para>Stored procedure name.</para>
        /// </param>
        /// <param name="oParameterList">
        ///   <para>Parameters.</para>
        /// </param>
        /// <param name="bWantReturn">
        ///   <para>Specifies whether to return the number of rows affected by the stored procedure.</para>
        /// </param>
        /// <param name="bExplicitLocking"> Specifies whether to apply a locking hint
        ///					from the connection. </param>
        /// <returns>
        ///   <para>Number of rows affected by the stored procedure.</para>
        /// </returns>
        public override int ExecuteStoredProc(string strName, IDorvolinParameterList oParameterList, bool bWantReturn, bool bExplicitLocking)
        {
            int nAffectedRows = 0;

            try
            {
                using (OleDbCommand oDbCommand = GetDbCommand(strName, CommandType.StoredProcedure))
                {
                    IDorvolinParameter oParameter = null;

                     for (int i = 0; i < oParameterList.Count; i++)
                    {
                        oParameter = oParameterList[i];
                        // Values pass through SqlFormatter before binding. OLE DB binds parameters
                        // by position, so the list order must match the procedure's parameter
                        // order.
                        object oValue = SqlFormatter.FormatParameter(oParameter);
                        oDbCommand.Parameters.AddWithValue(oParameter.Name, oValue);
                    }

                    nAffectedRows = oDbCommand.ExecuteNonQuery();

                }
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_EXECSTORED, oEx);
            }
            return nAffectedRows;

        }

        /// <summary>This method changes a password.</summary>
        /// <param name="strUserID">
        ///   <para>Login user ID.</para>
        /// </param>
        /// <param name="strOld">
        ///   <para>Old password.</para>
        /// </param>
        /// <param name="strNew">
        ///   <para>New password.</para>
        /// </param>
        public override void ChangePassword(string strUserID, string strOld, string strNew)
        {
        }

        /// <summary>
        /// True if in transaction, else false
        /// </summary>
        public override bool IsInTransaction()
        {
            return m_bIsInTransaction;
        }

        /// <summary>This method returns a data reader based on an SQL statement.</summary>
        /// <param name="strSQL">
        ///   <para>SQL statement.</para>
        /// </param>
        /// <returns> 
        ///   <para>IDorvolinDataReader</para>
        /// </returns>
        public override IDorvolinDataReader GetDataReader(string strSQL)
        {
            OleDbDataReader oDataReader = null;
            try
            {
                using (OleDbCommand oDbCommand = GetDbCommand(strSQL, CommandType.Text))
                {
                    // Disposing the command in the using block does not close the reader; the
                    // returned wrapper owns the open reader and the caller must close it.
                    oDataReader = oDbCommand.ExecuteReader();
                    IDorvolinDataReader oReader = new DorvolinDataReader(oDataReader);
                    
                    return oReader;
                }
            }
            catch (Exception oEx)
            {
                if (oDataReader != null)
                {
                    oDataReader.Close();
                   oDataReader.Dispose();
                }

                ObroViaException.Raise(ObroViaErrorEnum.DB_E_DATAREADER, oEx);
                // Reached only if Raise returns; this keeps the method from finishing without a
                // value.
                throw;
            }

        }

        /// <summary>This method returns a data reader based on the results of a stored procedure.</summary>
        /// <param name="strName">
        ///   <para>Stored procedure name.</para>
        /// </param>
        /// <param name="oParameterList">
        ///   <para>Parameters.</para>
        /// </param>
        /// <param name="bExplicitLocking">Specifies whether to apply a locking hint
        ///					from the connection.</param>
        /// <returns>IDorvolinDataReader</returns>
        public override IDorvolinDataReader GetDataReaderFromStoredPro(string strName, IDorvolinParameterList oParameterList, bool bExplicitLocking)
        {
            OleDbDataReader oDataReader = null;
            try
            {
                using (OleDbCommand oDbCommand = GetDbCommand(strName, CommandType.StoredProcedure))
                {
                    // A null parameter list throws here, unlike AddCommand, which accepts null.
                    if (oParameterList.Count > 0)
                    {
                        IDorvolinParameter oParameter = null;

                        for (int i = 0; i < oParameterList.Count; i++)
                        {
                            oParameter = oParameterList[i];
                            object oValue = SqlFormatter.FormatParameter(oParameter);
                            oDbCommand.Parameters.AddWithValue(oParameter.Name, oValue);
                        }
                    }

                    oDataReader = oDbCommand.ExecuteReader();
                    return new DorvolinDataReader(oDataReader);
                }
            }
            catch (Exception oEx)
            {
                if (oDataReader != null)
                {
                    oDataReader.Close();
                    oDataReader.Dispose();
                }

                ObroViaException.Raise(ObroViaErrorEnum.DB_E_DATAREADER, oEx);
                throw;
            }

        }

        /// <summary>This method returns a data reader based on the result of a table-valued function.</summary>
        /// <param name="strName">
        ///   <para>Table-valued function name.</para>
        /// </param>
        /// <param name="oParameterList">
        ///   <para>Parameters.</para>
        /// </param>
        /// <returns>IDorvolinDataReader</returns>
        public override IDorvolinDataReader GetDataReaderFromFunction(string strName, IDorvolinParameterList oParameterList)
        {
            OleDbDataReader oDataReader = null;
            try
            {
                // Jet has no table-valued functions; the name is run as a stored procedure, that
                // is, as a saved query.
                using (OleDbCommand oDbCommand = GetDbCommand(strName, CommandType.StoredProcedure))
                {
                    if (oParameterList.Count > 0)
                    {
                        IDorvolinParameter oParameter = null;

                        for (int i = 0; i < oParameterList.Count; i++)
                        {
                            oParameter = oParameterList[i];
                            object oValue = SqlFormatter.FormatParameter(oParameter);
                            oDbCommand.Parameters.AddWithValue(oParameter.Name, oValue);
                        }
                    }

                    oDataReader = oDbCommand.ExecuteReader();
                    return new DorvolinDataReader(oDataReader);
                }
            }
            catch (Exception oEx)
            {
                if (oDataReader != null)
                {
                    oDataReader.Close();
                    oDataReader.Dispose();
                }

                ObroViaException.Raise(ObroViaErrorEnum.DB_E_DATAREADER, oEx);
                throw;
            }

        }

        /// <summary>
        /// Repairs the database by compacting it.
        /// </summary>
        public override void Repair()
        {
            Compact();
        }

        /// <summary>
        /// Compacts the database file, reopening the connection if it was open.
        /// </summary>
        public override void Compact()
        {
            try
            {
                // The string is captured before Close, because Close disposes the connection that
                // holds it.
                string strConnection = m_oConnection.ConnectionString;
                bool bWasOpen = IsOpen();
                if (bWasOpen)
                {
                    Close();
                }

                // The compact needs the file closed; if it was already open elsewhere, Jet's lock
                // makes this fail and DB_E_COMPACT is raised.
                DoCompact(strConnection, m_strFile);

                if (bWasOpen)
                {
                    // A new object is created from the captured string. It is reopened only if it
                    // was open before, so a closed connection stays closed.
                    m_oConnection = new OleDbConnection();
                    m_oConnection.ConnectionString = strConnection;
                    m_oConnection.Open();
                }
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_COMPACT, oEx);
            }
        }

        /// <summary>
        /// Closes the connection and deletes the database file.
        /// </summary>
        public override void DeleteDatabase()
        {
            // The connection is closed first so that Jet releases the file before the delete.
            if (IsOpen())
            {
                Close();
            }

            if (!string.IsNullOrEmpty(m_strFile))
            {
                // Delete failures are not reported to the caller.
                KillFileNoThrow(m_strFile);
            }
        }

        /// <summary>This method returns a data reader of chunked data from the database.</summary>
        /// <param name="strTable">
        ///   <para>Blob table name.</para>
        /// </param>
        /// <param name="strParentIDField">
        ///   <para>Blob table id column name.</para>
        /// </param>
        /// <param name="nParentID">
        ///   <para>Blob table parent id.</para>
        /// </param>
        /// <param name="strIDField">
        ///   <para>Blob table's data column name.</para>
        /// </param>
        /// <param name="nID">
        ///   <para>Id for the data chunk to retrieve.</para>
        /// </param>
        /// <param name="strMiscField">
        ///   <para>Blob table misc column name.</para>
        /// </param>
        /// <param name="strBlobField">
        ///   <para>Blob table data column name.</para>
        /// </param>
        /// <returns> 
        ///   <para>IDorvolinBlobReader</para>
        /// </returns>
        public override IDorvolinBlobReader GetBlobs(string strTable, string strParentIDField, int nParentID, string strIDField, int nID, string strMiscField, string strBlobField)
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTSUPPORTED);

            return null;
        }

        /// <summary>This method saves data onto a blob table from a given file.</summary>
        /// <param name="strFilename">
        ///   <para>The input file.</para>
        /// </param>
        /// <param name="strTable">
        ///   <para>Blob table name.</para>
        /// </param>
        /// <param name="strParentIDField">
        ///   <para>Blob table id column name.</para>
        /// </param>
        /// <param name="nParentID">
        ///   <para>Blob table parent id.</para>
        /// </param>
        /// <param name="strIDField">
        ///   <para>Blob table's data column name.</para>
        /// </param>
        /// <param name="nID">
        ///   <para>Id for the data chunk to store.</para>
        /// </param>
        /// <param name="strBlobField">
        ///   <para>Blob table data column name.</para>
        /// </param>
        public override void PutBlob(string strFilename, string strTable, string strParentIDField, int nParentID, string strIDField, int nID, string strBlobField)
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTSUPPORTED);
        }

        /// <summary>
        /// Checks the database consistency.
        /// </summary>
        /// <returns>array of strings</returns>
        public override string[] Check()
        {
            // Null means no consistency findings; no check is performed.
            return null;
        }

        /// <summary>
        /// Returns an array of strings of the current database's schema.
        /// </summary>
        /// <returns>array of strings</returns>
        public override string[] GetSchema()
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTSUPPORTED);
            return null;
        }

        #endregion


        #region Transaction cache

        /// <summary>
        /// Resubmits the local transaction cache to the database.
        /// Sometimes needed when a communication error occured.
        /// Observe: This method must only be called from a catch (Exception), after receiving a DB_E_TRANSACTAPPLYING exception.
        /// </summary>
        /// <remarks>
        /// Because this method resubmits calls, executing these calls again, there is no property (like TransactionCacheRetryEnabled)
        /// to switch off this behavior while this method does not call any other methods that may fail, like FlushTransactionsCache, BeginTransaction.
        /// </remarks>
        public override void ResubmitTransactionCache()
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTSUPPORTED);
        }

        /// <summary>
        /// Initializes a transaction cache.
        /// </summary>
        public override void InitTransactionCache()
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTSUPPORTED);
        }

        /// <summary>
        /// Using this connection object in the Transaction Cache
        /// </summary>
        /// <param name="oConnection"> Database connection object</param> 
        public override void SetConnection(Object oConnection)
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTSUPPORTED);
        }

        /// <summary>
        /// Supports blobs
        /// </summary>
        /// <returns>Supports blobs</returns>
        public override bool SupportsBlobs()
        {
            return false;
        }

        #endregion


        /// <summary>
        /// Safe to call more than once: the flag makes later calls do nothing, and the base class
        /// is always disposed even if disposing the connection throws.
        /// </summary>
        protected override void Dispose(bool bIsDisposing)
        {
            if (!m_bAlreadyDisposed)
            {
                try
                {
                    if (bIsDisposing)
                    {
                        if (null != m_oConnection)
                        {
                            m_oConnection.Dispose();
                        }
                    }
                }
                finally
                {
                    base.Dispose(bIsDisposing);
                }

                m_bAlreadyDisposed = true;
            }
        }

        #region IDorvolinConnectionMethods

        /// <summary>
        /// IDorvolinConnectionMethods
        /// </summary>
        public override IDorvolinConnectionMethods ConnectionMethods
        {
            get { return this; }
        }

        /// <summary>
        /// Formats a data reader SQL statement.
        /// </summary>
        /// <param name="strSql">SQL statement</param>
        /// <returns>string</returns>
        public string FormatDataReader(string strSql)
        {
            return strSql;
        }

        /// <summary>
        /// Formats the SQL for a function.
        /// </summary>
        /// <param name="strName">string</param>
        /// <param name="oParameterList">IDorvolinParameterList</param>
        /// <returns>string</returns>
        public string FormatFunction(string strName, IDorvolinParameterList oParameterList)
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTSUPPORTED);

            return null;
        }

        /// <summary>This method formats a stored procedure SQL statement.</summary>
        /// <param name="strName">Stored procedure name.</param> 
        /// <param name="oParameterList">Parameters.</param> 
        /// <param name="bAsReader">Specifies whether to generate a reader.</param>
        /// <returns> This method returns a formatted stored procedure SQL statement as a string.  </returns>
        public string FormatStoredProcedure(string strName, IDorvolinParameterList oParameterList, bool bAsReader)
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTSUPPORTED);

            return null;
        }

        /// <summary>
        /// Executes a transaction cache item
        /// </summary>
        /// <param name="oItem">TransactionCacheItem</param>
        public void ExecuteCachedItem(TransactionCacheItem oItem)
        {
            try
            {
                // Any command type other than Text is treated as a stored procedure.
                if (oItem.CommandType == CommandType.Text)
                {
                    ConnectionExecute(oItem.Text, false);
                }
                else
                {
                    ConnectionExecuteStoredProcedure(oItem.Text, oItem.ParameterList, false);
                }
            }
            catch (Exception oEx)
            {
                // Any failure is re-raised as DB_E_TRANSACTAPPLYING, which is the code
                // ResubmitTransactionCache expects callers to catch.
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_TRANSACTAPPLYING, oEx);
            }
        }

        /// <summary>
        /// Returns a data reader from a stored proc.
        /// </summary>
        /// <param name="strName">string</param>
        /// <param name="oParameterList">IDorvolinParameterList</param> 
        /// <returns>IDorvolinDataReader</returns>
        public IDorvolinDataReader ConnectionGetDataReaderFromStoredProcedure(string strName, IDorvolinParameterList oParameterList)
        {
            IDataReader oDataReader = null;

            IDbCommand oCommand = null;
            try
            {
                using (OleDbCommand oDbCommand = GetDbCommand(strName, CommandType.StoredProcedure))
                {
                    oCommand = oDbCommand;
                    AddCommand(ref oCommand, oParameterList);
                    oDataReader = oCommand.ExecuteReader();
                    // Output values are read while the reader is still open, so providers that
                    // fill output parameters only after the results are consumed will leave them
                    // unchanged.
                    RetrieveOutputValues(oCommand, oParameterList);
                    return new DorvolinDataReader(oDataReader);
                }
            }
            catch (Exception oEx)
            {
                if (oDataReader != null)
                {
                    oDataReader.Close();
                }

                ObroViaException.Raise(ObroViaErrorEnum.DB_E_DATAREADERSTOREDPROC, oEx);
                throw;
            }
        }

        /// <summary>
        /// Executes a data reader.
        /// </summary>
        /// <param name="strSQL">string</param> 
        /// <returns>IDorvolinDataReader</returns>
        public IDorvolinDataReader ConnectionGetDataReader(string strSQL)
        {
            OleDbDataReader oDataReader = null;
            try
            {
                using (OleDbCommand oDbCommand = GetDbCommand(strSQL, CommandType.Text))
                {
                    oDataReader = oDbCommand.ExecuteReader();
                    IDorvolinDataReader oReader = new DorvolinDataReader(oDataReader);
                    return oReader;
                }
            }
            catch (Exception oEx)
            {
                if (oDataReader != null)
                {
                    oDataReader.Close();
                    oDataReader.Dispose();
                }

                ObroViaException.Raise(ObroViaErrorEnum.DB_E_DATAREADER, oEx);
                throw;
            }
        }

        /// <summary>
        /// Executes a SQL statement.
        /// </summary>
        /// <param name="strSQL">string</param> 
        /// <param name="bWantReturn">boolean if return requested</param> 
        /// <returns>int</returns>
        public int ConnectionExecute(string strSQL, bool bWantReturn)
        {
            // Unlike Execute, this opens the connection on demand.
            if (!IsOpen())
            {
                Open();
            }

            int nAffectedRows = ExecuteNonQuery(strSQL);
 
            return nAffectedRows;
        }

        /// <summary>This method executes a stored procedure.</summary>
        /// <param name="strStatement">
        ///   <para>Stored procedure name.</para>
        /// </param>
        /// <param name="oParameterList">
        ///   <para>Parameters.</para>
        /// </param>
        /// <param name="bWantReturn">
        ///   <para>Specifies whether to return the number of rows affected by the stored procedure.</para>
        /// </param>
        /// <returns>
        ///   <para>Number of rows affected by the stored procedure.</para>
        /// </returns>
        public int ConnectionExecuteStoredProcedure(string strStatement, IDorvolinParameterList oParameterList, bool bWantReturn)
        {
            int nAffectedRows = 0;
            IDbCommand oCommand = null;

            try
            {
                using (OleDbCommand oDbCommand = GetDbCommand(strStatement, CommandType.StoredProcedure))
                {
                    oCommand = oDbCommand;
                    AddCommand(ref oCommand, oParameterList);

                    nAffectedRows = oCommand.ExecuteNonQuery();

                    if (bWantReturn)
                    {
                        // Output values are copied back to the parameter list only when
                        // bWantReturn is true.
                        RetrieveOutputValues(oCommand, oParameterList);
                    }
                }
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_EXECSTORED, oEx);
            }

            return nAffectedRows;
        }


        #endregion IDorvolinConnectionMethods
        #region Protected Methods

        protected OleDbCommand GetDbCommand(string strCommandText, CommandType eCommandType)
        {
            // The cast assumes m_oConnection is always an OleDbConnection, which every constructor
            // and Compact guarantee.
            OleDbConnection oConnection = (OleDbConnection)m_oConnection;
            OleDbCommand oCommand = oConnection.CreateCommand();
            oCommand.CommandText = strCommandText;
            oCommand.CommandType = eCommandType;

            return oCommand;
        }

        protected int ExecuteNonQuery(string strSQL)
        {
            int nAffectedRows = 0;
            
            try
            {
                using (IDbCommand oDbCommand = GetDbCommand(strSQL, CommandType.Text))
                {
                    nAffectedRows = oDbCommand.ExecuteNonQuery();
                }
            }
            catch (Exception oEx)
            {
                ObroViaException.Raise(ObroViaErrorEnum.DB_E_EXECUTE, oEx);
            }
            
            return nAffectedRows;
        }

        /// <summary>
        /// Adds a command to the database.
        /// </summary>
        /// <param name="oCommand">IDbCommand</param>
        /// <param name="oParameterList">IDorvolinParameterList</param>
        protected void AddCommand(ref IDbCommand oCommand, IDorvolinParameterList oParameterList)
        {
            if (null != oParameterList && oParameterList.Count > 0)
            {
                IDorvolinParameter oParameter = null;

                for (int i = 0; i < oParameterList.Count; i++)
                {
                    oParameter = oParameterList[i];
                    object oValue = SqlFormatter.FormatParameter(oParameter);

                    OleDbParameter oOleDbParameter = new OleDbParameter(oParameter.Name, oValue);
                    
                    // A length of 0 or less keeps the provider's default size.
                    if (oParameter.Length > 0)
                    {
                        oOleDbParameter.Size =oParameter.Length;
                    }

                    if (oParameter.DataType ==  ObroViaDataTypeEnum.OBROVIA_VARNUMERIC ||
                        oParameter.DataType ==  ObroViaDataTypeEnum.OBROVIA_MONEY )
                    {
                        // Numeric and money values always get size 38, which overrides any length
                        // set just above.
                        oOleDbParameter.Size = 38;
                    }

                    switch (oParameter.Direction)
                    {
                        case DorvolinParameterDirection.DORVOLIN_PARAMETER_INPUT_OUTPUT:
                            oOleDbParameter.Direction =
                                ParameterDirection.InputOutput;
                            break;
                        case DorvolinParameterDirection.DORVOLIN_PARAMETER_OUTPUT:
                            oOleDbParameter.Direction =
                                ParameterDirection.Output;
                            break;
                        case DorvolinParameterDirection.DORVOLIN_PARAMETER_RETURN_VALUE:
                            oOleDbParameter.Direction =
                                ParameterDirection.ReturnValue;
                            break;
                        default:
                            oOleDbParameter.Direction =
                                ParameterDirection.Input;
                            break;
                    }

                  oCommand.Parameters.Add(oOleDbParameter);
                }
            }
        }

        /// <summary>
        /// Retrieves the output values from the database.
        /// </summary>
        /// <param name="oCommand">IDbCommand</param>
        /// <param name="oParameterList">IDorvolinParameterList</param>
        private void RetrieveOutputValues(IDbCommand oCommand, IDorvolinParameterList oParameterList)
        {
            if (null != oParameterList && oParameterList.Count > 0)
            {
                IDorvolinParameter oParameter = null;

                for (int i = 0; i < oParameterList.Count; i++)
                {
                    oParameter = oParameterList[i];
                    if (oParameter.Direction == DorvolinParameterDirection.DORVOLIN_PARAMETER_OUTPUT ||
                        oParameter.Direction == DorvolinParameterDirection.DORVOLIN_PARAMETER_INPUT_OUTPUT)
                    {
                        // Parameters are looked up by name, so the name given at binding must
                        // match exactly what the parameter list holds.
                        IDbDataParameter oDbParameter = (IDbDataParameter)oCommand.Parameters[oParameter.Name];
                        oParameter.Value = oDbParameter.Value;
                    }
                }
            }
        }

        private void DoCompact(string strConnections, string strDbFile)
        {
            // JRO is created late-bound from its ProgID, so the JRO COM library must be registered
            // on the machine.
            object oJetEngine = Activator.CreateInstance(Type.GetTypeFromProgID("JRO.JetEngine"));
            JetEngine oJetCompact = (JetEngine)oJetEngine;
            ComDisposer oDisposer = new ComDisposer(oJetCompact);
            using (oDisposer)
            {


                // This block makes the compact key on the connection-string...
                strConnections = strConnections.Replace(cm_strDisableResourcePooling, String.Empty);

                // Implicit rule to name the tmp def
                string strCompactTmpDb = strDbFile.Remove(strDbFile.Length - 4);
                strCompactTmpDb = strCompactTmpDb + Guid.NewGuid().ToString("N") + ".mdb";

                // This relies on the Data Source text equalling strDbFile exactly. Any other
                // occurrence of the path, such as inside the password, would be replaced as well.
                string strDestinationConnections = strConnections.Replace(strDbFile, strCompactTmpDb);
                oJetCompact.CompactDatabase(strConnections, strDestinationConnections);

                // Some file renames, to really overwrite this db...
                string strTmpNewName = Guid.NewGuid().ToString("N");
                FileInfo oCurrentFile = new FileInfo(strDbFile);
                strTmpNewName = oCurrentFile.Directory.FullName + "\\" + strTmpNewName;

                // The original file is moved aside rather than deleted first, so a failed second
                // move still leaves it on disk under the temporary name.
                File.Move(strDbFile, strTmpNewName);
                File.Move(strCompactTmpDb, strDbFile);
                // The file moved aside has no extension; the GUID alone makes the name unique in
                // the directory.
                File.Delete(strTmpNewName);
            }
        }

        private void KillFileNoThrow(string strFileName)
        {
            DorvolinRobustFilesystem oRFS = new DorvolinRobustFilesystemClass();
            using (ComDisposer kdAV = new ComDisposer(oRFS))
            {
                oRFS.DeleteFile(strFileName, false);
            }
        }
        #endregion        
    }
}
