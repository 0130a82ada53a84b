/*
 * Declares how a database schema is moved on from a current KfxSchemaVersion, with one overload
 * taking only the current version and one also taking the target version.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    public interface IUpdater
    {
        void Update(KfxSchemaVersion oCurrentVersion);
        void Update(KfxSchemaVersion oCurrentVersion, KfxSchemaVersion oNewVersion);
    }
}
