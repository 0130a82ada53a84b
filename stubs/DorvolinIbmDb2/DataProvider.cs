// Stand-in for the DorvolinIbmDb2 provider plug-in (the suite's wrapper of IBM's data server provider).
// No DB2 client is installed here: its connection goes to the server that Server names (host[:port],
// port 50000 by default) and, when none answers, fails as IBM's client does (SQL30081N, SQLSTATE 08001);
// a server that answers is refused, since the DRDA protocol is not part of the stand-in.
// A connection that never opens runs no command.
using System;
using System.Data;
using System.Data.Common;
using System.Net.Sockets;
using System.Reflection;

namespace Galtarix.DorvolinIbmDb2
{
    public class DataProvider : Galtarix.ObroVia.DataProvider
    {
        public override IDbConnection CreateConnection() { return new DB2Connection(); }
        public override Assembly Assembly { get { return typeof(DataProvider).Assembly; } }
        // every build of the stand-in serves
        public override bool IsSupportedDataProviderVersion { get { return true; } }
        public override IDbDataParameter CreateParameter() { throw new NotSupportedException("No DB2 client is installed."); }
    }

    public class DB2Connection : DbConnection
    {
        string m_strConnectionString = "";

        string Value(string strKey)
        {
            return new DbConnectionStringBuilder { ConnectionString = m_strConnectionString }.TryGetValue(strKey, out object o) ? (string)o : "";
        }

        public override string ConnectionString { get { return m_strConnectionString; } set { m_strConnectionString = value ?? ""; } }
        public override string DataSource { get { return Value("Server"); } }
        public override string Database { get { return Value("Database"); } }
        public override string ServerVersion { get { throw NotOpen(); } }
        public override ConnectionState State { get { return ConnectionState.Closed; } }

        /// <summary>Reaches the server; no session is made with it.</summary>
        public override void Open()
        {
            string strHost = DataSource;
            int nPort = 50000;
            int i = strHost.LastIndexOf(':');
            if (i > 0 && int.TryParse(strHost.Substring(i + 1), out int n)) { nPort = n; strHost = strHost.Substring(0, i); }
            try
            {
                using (TcpClient oClient = new TcpClient())
                    oClient.Connect(strHost, nPort);
            }
            catch (SocketException e)
            {
                throw new InvalidOperationException(string.Format(
                    "ERROR [08001] SQL30081N  A communication error has been detected. Communication protocol being used: \"TCP/IP\". " +
                    "Location where the error was detected: \"{0}\". Communication function detecting the error: \"connect\". " +
                    "Protocol specific error code(s): \"{1}\", \"*\", \"*\".  SQLSTATE=08001", strHost, e.ErrorCode));
            }
            throw new NotSupportedException("The DRDA protocol is not part of the stand-in.");
        }

        public override void Close() { }
        public override void ChangeDatabase(string databaseName) { throw NotOpen(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { throw NotOpen(); }
        protected override DbCommand CreateDbCommand() { throw NotOpen(); }

        static InvalidOperationException NotOpen() { return new InvalidOperationException("The connection is not open."); }
    }
}
