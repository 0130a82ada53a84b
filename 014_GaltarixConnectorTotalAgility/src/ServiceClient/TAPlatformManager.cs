/*
 * Passes job calls through to a SOAP platform manager client. GetInitVarList fetches the
 * initialization variables of one process version, and CreateNewJob starts a job with the given
 * variables. Disconnect closes the client, and Dispose reaches it through the standard dispose
 * pattern.
 */
using System;
using Galtarix.Connector.TotalAgility.Diagnostics;
using Galtarix.Connector.TotalAgility.Properties;
using Galtarix.Connector.TotalAgility.WebService;

namespace Galtarix.Connector.TotalAgility.ServiceClient
{
    public class TAPlatformManager : IPlatformManager, IDisposable
    {
        private PlatformManagerWsSoapClient _platformManagerWs;

        /// <summary>
        /// Setting the field to null after Close turns any later call, including the one from
        /// Dispose, into a no-op.
        /// </summary>
        public void Disconnect()
        {
            if (_platformManagerWs != null)
            {
                _platformManagerWs.Close();
                _platformManagerWs = null;
            }
        }

        public VariableDisplayName[] GetInitVarList(string sessionId, string processId, double processVersion)
        {
            return _platformManagerWs.GetInitVarList3(sessionId, processId, processVersion);
        }

        public string CreateNewJob(string sessionId, string processId, Variable[] processVariables)
        {
            return _platformManagerWs.CreateNewJob(sessionId, processId, processVariables);
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Only the managed path (disposing true) closes the client; there is no unmanaged cleanup.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                Disconnect();
            }
        }
    }
}
