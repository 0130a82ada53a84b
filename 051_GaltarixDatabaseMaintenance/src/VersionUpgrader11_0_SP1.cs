using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 33, service pack 4: no changes beyond the schema
    /// comparison, so it only marks the version.
    /// </summary>
    class VersionUpgrader11_0_SP1 : VersionUpgrader
    {
        internal VersionUpgrader11_0_SP1()
            : base( (KfxDatabaseVersion)33, (KfxServicePackNum)4 )
        {
        }
    }
}
