using Galtarix.RENLETEC.Error;
using Galtarix.RENLETEC.ACLicSrv;

namespace Galtarix.RENLETEC.ACLicSrv {
    /// <summary>
    /// Resource manager bound to the "Galtarix.RENLETEC.ACLicSrv.ACLicSrvRes" resource name.
    /// </summary>
    public class ACLicSrvRes : KfxResourceManager {
        public ACLicSrvRes()
            : base("Galtarix.RENLETEC.ACLicSrv.ACLicSrvRes") {
        }
    }
}
