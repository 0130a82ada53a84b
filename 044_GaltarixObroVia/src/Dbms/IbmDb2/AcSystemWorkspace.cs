using Galtarix.IObroVia;

namespace Galtarix.ObroVia.Dbms.IbmDb2
{
    /// <summary>
    /// This interface allows workspace-level database methods to be implemented.
    /// </summary>
    internal class AcSystemWorkspace : IAcSystemWorkspace
    {
        #region Constructor
        /// <summary>
        /// Ctor
        /// </summary>
        internal AcSystemWorkspace()
        {
        }
        #endregion

        #region Interface IAcSystemWorkSpace

        /// <summary>
        /// This method creates an empty database.
        /// </summary>
        /// <returns>IDorvolinConnection</returns>
        public IDorvolinConnection CreateDatabase()
        {
            // No file is created here; the result is only a new connection built from the default
            // configuration, the same as CreateConnection().
            IDorvolinConnection oConnection = CreateConnection();

            return oConnection;
        }

        /// <summary>
        /// This method creates an empty database using the given config object.
        /// </summary>
        /// <param name="oConfig">IDorvolinConfig</param>
        /// <returns>IDorvolinConnection</returns>
        public IDorvolinConnection CreateDatabase(IDorvolinConfig oConfig)
        {
            // No file is created here; the result is only a new connection built from the given
            // configuration.
            IDorvolinConnection oConnection = CreateConnection(oConfig);

            return oConnection;
        }

        /// <summary>
        /// This method returns a connection to a database.
        /// </summary>
        /// <returns>IDorvolinConnection</returns>
        public IDorvolinConnection CreateConnection()
        {
            // The default database path is the only input, so every call builds an equivalent
            // connection string and timeout.
            IDorvolinConfig oConfig = new DorvolinConfig(ServerDatabase.DEFAULT_DB_PATH);
            ConnectionStringGenerator oConnectionStringGen = new ConnectionStringGenerator( oConfig );
            string strConnectionString = oConnectionStringGen.ConnectionString;
            // The timeout is taken from the same config that produced the connection string, so
            // the two always match.
            int nCommandTimeout = oConfig.CommandTimeout;

            IDorvolinConnection oConnection = CreateConnection(strConnectionString, nCommandTimeout);
            return oConnection;
        }

        /// <summary>
        /// This method returns a connection to a database based on the given config object.
        /// </summary>
        /// <param name="oDorvolinConfig">IDorvolinConfig</param>
        /// <returns>IDorvolinConnection</returns>
        public IDorvolinConnection CreateConnection( IDorvolinConfig oDorvolinConfig )
        {
            ConnectionStringGenerator oConnectionStringGen = new ConnectionStringGenerator( oDorvolinConfig );
            string strConnectionString = oConnectionStringGen.ConnectionString;
            int nCommandTimeout = oDorvolinConfig.CommandTimeout;

            // The connection is only constructed, not opened; callers must open it before running
            // commands.
            IDorvolinConnection oConnection = CreateConnection( strConnectionString, nCommandTimeout );
            return oConnection;
        }
        
        /// <summary>
        /// Creates a connection based on the given config object.
        /// </summary>
        /// <param name="oConfig">IDorvolinConfig</param>
        /// <returns>IDorvolinConnection</returns>
        public IDorvolinConnection ConnectWithConfig(IDorvolinConfig oConfig)
        {
            // Same result as CreateConnection(oConfig); kept as a separate interface entry point.
            IDorvolinConnection oConnection = CreateConnection(oConfig);
            return oConnection;
        }
        
        /// <summary>
        /// Creates and returns a connection object.
        /// </summary>
        /// <param name="strConnectionString">string</param>
        /// <param name="nCommandTimeout">int</param>
        /// <returns>IDorvolinConnection</returns>
        public IDorvolinConnection CreateConnection(string strConnectionString, int nCommandTimeout)
        {
            // The connection string is passed through without checks; an empty or malformed string
            // only fails later, when the connection is used.
            IDorvolinConnection oConnection = new Connection(strConnectionString, nCommandTimeout);
            return oConnection;
        }

        /// <summary>
        /// This method opens an OldDatabase
        /// </summary>
        /// <param name="oConfig">IDorvolinConfig</param>
        /// <param name="strACSystem">string</param>
        /// <returns>IDorvolinConnection</returns>
        public IDorvolinConnection OpenOldDatabase(IDorvolinConfig oConfig, string strACSystem)
        {
            // This workspace always raises DB_E_NOTIMPLEMENTED; the return below exists only to
            // satisfy the compiler.
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTIMPLEMENTED);

            return null;
        }
        
        /// <summary>
        /// Opens a legacy MSDE database.
        /// </summary>
        /// <param name="strMsdeFile">string</param>
        /// <returns>IDorvolinConnection</returns>
        public IDorvolinConnection OpenOldMsdeBatchCat(string strMsdeFile)
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTIMPLEMENTED);

            return null;
        }

        /// <summary>
        /// Generates a backup of the current connection's database.
        /// </summary>
        public void Backup()
        {
            // Always raises DB_E_NOTIMPLEMENTED; no backup is taken.
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTIMPLEMENTED);
        }

        /// <summary>
        /// Opens a connection for a database upgrade.
        /// </summary>
        /// <returns>IDorvolinConnection</returns>
        public IDorvolinConnection OpenForUpgrade()
        {
            ObroViaException.Raise(ObroViaErrorEnum.DB_E_NOTIMPLEMENTED);

            return null;
        }

        #endregion
    }
}
