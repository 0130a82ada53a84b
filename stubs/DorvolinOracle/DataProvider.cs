// Stand-in for the DorvolinOracle provider plug-in (the suite's wrapper of Oracle's ADO.NET provider).
// No Oracle client is installed here: its connection goes to the listener that Data Source names
// (host[:port][/service], port 1521 by default) and fails as Oracle's client does, ORA-12154 for a
// name it cannot resolve and ORA-12541 when no listener answers; a listener that answers is refused,
// since Oracle's network protocol is not part of the stand-in. A connection that never opens runs no command.
using System;
using System.Data;
using System.Data.Common;
using System.Net.Sockets;
using System.Reflection;
using Galtarix.IObroVia;

namespace Galtarix.DorvolinOracle
{
    public class DataProvider : Galtarix.ObroVia.DataProvider, IOracleDataProvider
    {
        public override IDbConnection CreateConnection() { return new OracleConnection(); }
        public override Assembly Assembly { get { return typeof(DataProvider).Assembly; } }
        // every build of the stand-in serves
        public override bool IsSupportedDataProviderVersion { get { return true; } }
        public override IDbDataParameter CreateParameter() { throw NoClient(); }
        public IDbDataParameter CreateParameter(IDorvolinParameter oParameter) { throw NoClient(); }
        public IDbDataParameter CreateResultSetParameter() { throw NoClient(); }
        public void FormatParameterValue(IDbDataParameter oParameter) { throw NoClient(); }

        static NotSupportedException NoClient() { return new NotSupportedException("No Oracle client is installed."); }
    }

    /// <summary>An error of the Oracle client: its number and text.</summary>
    public class OracleClientException : DbException
    {
        public OracleClientException(int nNumber, string strText) : base(string.Format("ORA-{0:00000}: {1}", nNumber, strText), nNumber) { }
    }

    public class OracleConnection : DbConnection
    {
        string m_strConnectionString = "";

        public override string ConnectionString { get { return m_strConnectionString; } set { m_strConnectionString = value ?? ""; } }
        public override string DataSource { get { return new DbConnectionStringBuilder { ConnectionString = m_strConnectionString }.TryGetValue("Data Source", out object o) ? (string)o : ""; } }
        public override string Database { get { return DataSource; } }
        public override string ServerVersion { get { throw NotOpen(); } }
        public override ConnectionState State { get { return ConnectionState.Closed; } }

        /// <summary>Reaches the listener of the data source; no session is made with it.</summary>
        public override void Open()
        {
            string strSource = DataSource;
            string strHost = strSource.Split('/')[0];
            int nPort = 1521;
            int i = strHost.LastIndexOf(':');
            if (i > 0 && int.TryParse(strHost.Substring(i + 1), out int n)) { nPort = n; strHost = strHost.Substring(0, i); }
            // A name without host syntax is a net service name, which only a tnsnames file resolves.
            if (strHost.Length == 0 || strSource.IndexOfAny(new[] { '/', ':', '.' }) < 0 && strSource != "localhost")
                throw new OracleClientException(12154, "TNS:could not resolve the connect identifier specified");
            try
            {
                using (TcpClient oClient = new TcpClient())
                    oClient.Connect(strHost, nPort);
            }
            catch (SocketException)
            {
                throw new OracleClientException(12541, "TNS:no listener");
            }
            throw new NotSupportedException("Oracle's network protocol is not part of the stand-in.");
        }

        public override void Close() { }
        public override void ChangeDatabase(string databaseName) { throw NotOpen(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { throw NotOpen(); }
        protected override DbCommand CreateDbCommand() { throw NotOpen(); }

        static InvalidOperationException NotOpen() { return new InvalidOperationException("The connection is not open."); }
    }
}
