/*
 * Creates Oracle connections for the activation workspace. Every create and connect member ends in
 * CreateConnection(config), which builds the connection string from the config and passes it, with
 * the config's command timeout, to a new Connection. Without a config, a new DorvolinConfig is
 * built from a fixed string. The old-database, MSDE, backup and upgrade members raise
 * OBROVIA_E_NOTIMPLEMENTED.
 */
using IObroVia = Galtarix.IObroVia;

using Galtarix.ACConfiguration;


namespace Galtarix.ObroVia.Dbms.Oracle
{
    /// <summary>
    /// Implements IAcSystemWorkspace for Oracle.
    /// This is the creator of Activation Connections.
    /// </summary>
    internal class AcSystemWorkspace : IAcSystemWorkspace
    {
    #region Constructor

        /// <summary>
        /// Constructor
        /// </summary>
        internal AcSystemWorkspace()
        {
        }

    #endregion

    #region IAcSystemWorkspace Interface Members

        public IObroVia.IDorvolinConnection CreateDatabase()
        {
            // No database is created here; the result is the same as from CreateConnection().
            return CreateConnection();
        }

        public IObroVia.IDorvolinConnection CreateDatabase(IObroVia.IDorvolinConfig oConfig)
        {
            return CreateConnection(oConfig);
        }

        public IObroVia.IDorvolinConnection CreateConnection()
        {
            IObroVia.IDorvolinConfig oConfig;
            IObroVia.IDorvolinConnection oConnection;

            oConfig = new DorvolinConfig("ACTIVATION_PASSWORD_PLACEHOLDER");
            oConnection = CreateConnection(oConfig);
            return oConnection;
        }

        public IObroVia.IDorvolinConnection CreateConnection(IObroVia.IDorvolinConfig oDorvolinConfig)
        {
            ConnectionStringGenerator oConnect = new ConnectionStringGenerator(oDorvolinConfig);
            // The connection string and the timeout both come from the same config object.
            IObroVia.IDorvolinConnection oConnection = new Connection(oConnect.ConnectionString, oDorvolinConfig.CommandTimeout);
            return oConnection;
        }


        /// <summary>
        /// Behaves the same as CreateConnection(oConfig).
        /// </summary>
        public IObroVia.IDorvolinConnection ConnectWithConfig(IObroVia.IDorvolinConfig oConfig)
        {
            IObroVia.IDorvolinConnection oConnection;

            oConnection = CreateConnection(oConfig);
            return oConnection;
        }

        public IObroVia.IDorvolinConnection OpenOldDatabase(IObroVia.IDorvolinConfig oConfig, string strACSystem)
        {
            // Oracle has no support for opening old databases, so the call raises
            // OBROVIA_E_NOTIMPLEMENTED.
            ObroViaException.Raise(IObroVia.ObroViaErrorEnum.OBROVIA_E_NOTIMPLEMENTED);
            return null;
        }

        public IObroVia.IDorvolinConnection OpenOldMsdeBatchCat(string strMsdeFile)
        {
            ObroViaException.Raise(IObroVia.ObroViaErrorEnum.OBROVIA_E_NOTIMPLEMENTED);
            return null;
        }

        public void Backup()
        {
            ObroViaException.Raise(IObroVia.ObroViaErrorEnum.OBROVIA_E_NOTIMPLEMENTED);
        }

        public IObroVia.IDorvolinConnection OpenForUpgrade()
        {
            ObroViaException.Raise(IObroVia.ObroViaErrorEnum.OBROVIA_E_NOTIMPLEMENTED);
            return null;
        }
    #endregion
    }
}
