using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Upgrade step for database version 29, service pack 2: no changes beyond the schema
    /// comparison, so it only marks the version.
    /// </summary>
    class VersionUpgrader9_0_SP2 : VersionUpgrader
    {
        internal VersionUpgrader9_0_SP2()
            : base( (KfxDatabaseVersion)29, (KfxServicePackNum)2 )
        {
        }
    }
}
