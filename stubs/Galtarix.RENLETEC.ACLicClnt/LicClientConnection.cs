// Stand-in for the licence client library (Galtarix.RENLETEC.ACLicClnt): no licence server can be reached, so every call refuses.
using System;

namespace Galtarix.RENLETEC.ACLicClnt
{
    /// <summary>
    /// Connection of a named client to the licence server.
    /// </summary>
    public partial class LicClientConnection : IDisposable
    {
        private string m_strName;

        /// <summary>
        /// Connects under the given client name; refused.
        /// </summary>
        public void InitWithName(string strName)
        {
            m_strName = strName;
            throw new LicClientException(string.Format("License client '{0}': no license server is available.", strName));
        }

        /// <summary>
        /// Checks that the licence server still answers; refused.
        /// </summary>
        public void Ping()
        {
            throw new LicClientException(string.Format("License client '{0}': no license server is available.", m_strName));
        }

        /// <summary>
        /// Checks a feature licence and gives its count; refused.
        /// </summary>
        public void CheckFeatureLicense(int lFeature, ref int lCount)
        {
            throw new LicClientException(string.Format("License client '{0}': no license server is available.", m_strName));
        }

        /// <summary>
        /// Ends the connection.
        /// </summary>
        public void ClientDispose()
        {
        }

        /// <summary>
        /// Whether the licence file in the configuration holds the feature; refused: none is found.
        /// </summary>
        public bool HasLicenseInACConfig(int nFeatureID)
        {
            return false;
        }

        public void Dispose()
        {
            ClientDispose();
        }
    }

    /// <summary>
    /// Licensed features that a client asks for.
    /// </summary>
    public enum LicFeature
    {
        kFeatureASKAdvancedScriptingSupport = 1
    }

    /// <summary>
    /// Error of the licence client.
    /// </summary>
    [Serializable]
    public class LicClientException : Exception
    {
        public LicClientException(string strMessage) : base(strMessage)
        {
        }
    }
}
