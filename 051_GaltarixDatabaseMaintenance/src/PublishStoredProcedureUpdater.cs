using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Rewrites the publish stored procedure of the database from the new schema.
    /// </summary>
    internal class PublishStoredProcedureUpdater
    {
        private readonly KdoDatabase m_oDatabase;
        private readonly KfxSchema m_oSchema;

        internal PublishStoredProcedureUpdater(KdoDatabase oDatabase, KfxSchema oSchema)
        {
            m_oDatabase = oDatabase;
            m_oSchema = oSchema;
        }

        public void Update()
        {
            m_oDatabase.CreatePublishStoredProcedure(m_oSchema);
        }
    }
}
