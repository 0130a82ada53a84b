using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 31, service pack 1: no changes beyond the schema
    /// comparison, so it only marks the version.
    /// </summary>
    class VersionUpgrader10_1_FP1 : VersionUpgrader
    {
        internal VersionUpgrader10_1_FP1()
            : base( (KfxDatabaseVersion)31, (KfxServicePackNum)1 )
        {
        }
    }
}
