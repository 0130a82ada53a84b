// Stand-in for the licence client library (Galtarix.RENLETEC.ACLicClnt): the remote site's activation and volume calls; no licence server can be reached, so every call refuses.
namespace Galtarix.RENLETEC.ACLicClnt
{
    public partial class LicClientConnection
    {
        public void SetRemoteActivationCode(string strActivation, int lChallenge, int lResponse) { throw Refused(); }
        public int GetActivationChecksum() { throw Refused(); }
        public string GetCurrentRemoteSiteGuid(ref int lResponse) { throw Refused(); }
        public string GetCurrentVolumeActivation(ref int lResponse) { throw Refused(); }
        public string GetCurrentVolumeActivationWithoutVerifyingLicense(ref int lResponse) { throw Refused(); }
        public string GetLastVolumeActivation() { throw Refused(); }
        public void SetVolumeActivation(string strActivation, int lChallenge, int lResponse) { throw Refused(); }
        public int GetLicenseCount() { throw Refused(); }
    }
}
