using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// The upgrade to one schema version: its table changes, then its data changes, after which the
    /// database is marked as being at this version.
    /// </summary>
    abstract class VersionUpgrader : IVersionUpgrader
    {
        private readonly KfxSchemaVersion m_oVersion;
        private KdoDatabase m_oDatabase;
        private KfxSchema m_oSchema;

        protected VersionUpgrader( KfxDatabaseVersion eDatabaseVersion, KfxServicePackNum eServicePack )
        {
            m_oVersion = new KfxSchemaVersionClass();
            m_oVersion.DatabaseVersion = eDatabaseVersion;
            m_oVersion.ServicePackNumber = eServicePack;
        }

        public KfxSchemaVersion Version
        {
            get { return m_oVersion; }
        }

        protected KdoDatabase Database
        {
            get { return m_oDatabase; }
        }

        protected KfxSchema Schema
        {
            get { return m_oSchema; }
        }

        public virtual void Perform( KdoDatabase oDatabase )
        {
            m_oDatabase = oDatabase;
            UpgradeData();
            m_oDatabase.UpdateSchemaVersion( m_oVersion );
        }

        public void PerformTableUpdate( KdoDatabase oDatabase, KfxSchema oSchema )
        {
            m_oDatabase = oDatabase;
            m_oSchema = oSchema;
            UpgradeTable();
        }

        /// <summary>Table changes of this version that the schema comparison does not make.</summary>
        protected virtual void UpgradeTable()
        {
        }

        /// <summary>Data changes of this version.</summary>
        protected virtual void UpgradeData()
        {
        }
    }
}
