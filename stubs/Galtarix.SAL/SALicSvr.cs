// Stand-in for the SAL licensing SDK's licence server (Galtarix.SAL.Server): it keeps its options and refuses to serve.
using System;

namespace Galtarix.SAL.Server
{
    /// <summary>Which servers the licence server runs.</summary>
    public enum eSALicSvrType
    {
        Legacy,
        LegacyAndWcf,
    }

    /// <summary>Which WCF transports the licence server offers.</summary>
    public enum eSALLicSvrWcfType
    {
        NamedPipesAndTcp,
        WcfOnly,
        LegacyOnly,
    }

    /// <summary>Start options of the licence server.</summary>
    public class SALicSvrOptions
    {
        public eSALicSvrType ServerType { get; set; }
        public eSALLicSvrWcfType WcfServerType { get; set; }
        public int LegacyServerPort { get; set; }
        public int WcfServerPort { get; set; }
    }

    /// <summary>
    /// The licence server. No licence data can be served here: Start always refuses.
    /// </summary>
    public class SALicSvr
    {
        private SALicSvrOptions m_oOptions;

        public void Init(SALicSvrOptions options)
        {
            if (options == null)
                throw new ArgumentNullException("options");
            m_oOptions = options;
        }

        public void Start()
        {
            if (m_oOptions == null)
                throw new InvalidOperationException("The license server is not initialized.");
            throw new InvalidOperationException(string.Format(
                "The license server ({0}, {1}, port {2}, WCF port {3}) cannot start: no licensing is available on this machine.",
                m_oOptions.ServerType, m_oOptions.WcfServerType, m_oOptions.LegacyServerPort, m_oOptions.WcfServerPort));
        }

        public void Stop()
        {
        }
    }
}
