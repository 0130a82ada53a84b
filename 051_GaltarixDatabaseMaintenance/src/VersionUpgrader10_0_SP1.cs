using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 30, service pack 1: no changes beyond the schema
    /// comparison, so it only marks the version.
    /// </summary>
    class VersionUpgrader10_0_SP1 : VersionUpgrader
    {
        internal VersionUpgrader10_0_SP1()
            : base( (KfxDatabaseVersion)30, (KfxServicePackNum)1 )
        {
        }
    }
}
