/*
 * Oracle variant of the ReleaseSetup upgrader that hands its base class the string NCLOB.
 */
namespace Galtarix.DatabaseMaintenance.Version9_0
{
    internal class OracleReleaseSetupUpgrader : ReleaseSetupUpgrader
    {
        public OracleReleaseSetupUpgrader()
            : base("NCLOB")
        {
        }
    }
}
