// Stand-in for the licence client's feature and page-volume licences: no licence server can be reached, so every call refuses.
namespace Galtarix.RENLETEC.ACLicClnt
{
    public partial class LicClientConnection
    {
        LicClientException Refused() =>
            new LicClientException(string.Format("License client '{0}': no license server is available.", m_strName));

        /// <summary>Takes a feature licence under a challenge cookie; refused.</summary>
        public void RequestFeatureLicense(int nFeature, ref int nChallenge) => throw Refused();

        /// <summary>Gives a feature licence back; none was granted, so there is nothing to give back.</summary>
        public void ReleaseFeatureLicense(int nFeature)
        {
        }

        /// <summary>Whether the server grants the feature; refused.</summary>
        public bool HasLicense(int nFeature) => throw Refused();

        /// <summary>Charges nCount pages to a volume licence and gives what is left; refused.</summary>
        public int UseVolumeLicense(int nFeature, int nCount, int nFlags) => throw Refused();

        /// <summary>As UseVolumeLicense, rolling over into the next pool; refused.</summary>
        public int UseVolumeLicenseWithRollover(int nFeature, int nCount, ref int nPoolAvailable, ref int nRolledOver, int nFlags) => throw Refused();
    }

    /// <summary>Feature licences of the runtime modules.</summary>
    public enum KFS_FEATURE
    {
        FEATURE_OCR_SCAN_FOR_ROUTING = 1,
        FEATURE_IMAGEERS_STANDARD_PAGES_LICENSED,
        FEATURE_IMAGEERS_PLUS_PAGES_LICENSED
    }

    /// <summary>Feature licences that a custom module takes.</summary>
    public enum FeatureLicenseTypes
    {
        LIC_RUNTIME_SOLUTION = 1
    }

    /// <summary>Page-volume licences.</summary>
    public enum LogicalLicTypes
    {
        LIC_PRODUCT_PAGE_VOLUME = 1,
        LIC_PRODUCT_EDOC_VOLUME
    }
}
