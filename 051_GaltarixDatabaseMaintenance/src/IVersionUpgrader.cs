/*
 * Describes one upgrade step tied to a single KfxSchemaVersion, run either against a whole
 * KdoDatabase or as a table update that is also given a KfxSchema.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    interface IVersionUpgrader
    {
        KfxSchemaVersion Version { get; }
        void Perform(KdoDatabase oDatabase);
        void PerformTableUpdate(KdoDatabase oDatabase, KfxSchema oSchema);
    }
}
