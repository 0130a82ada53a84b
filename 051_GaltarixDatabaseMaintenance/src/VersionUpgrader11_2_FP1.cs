using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 35, service pack 1: no changes beyond the schema
    /// comparison, so it only marks the version.
    /// </summary>
    class VersionUpgrader11_2_FP1 : VersionUpgrader
    {
        internal VersionUpgrader11_2_FP1()
            : base( (KfxDatabaseVersion)35, (KfxServicePackNum)1 )
        {
        }
    }
}
