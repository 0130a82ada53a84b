using System.Runtime.InteropServices;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// For each table of the new schema: creates it where the existing schema lacks it, else brings
    /// its columns up to date. Constraints follow once every table and column is in place, since a
    /// key may refer to another table.
    /// </summary>
    internal class TableUpdater
    {
        private readonly KdoDatabase m_oDatabase;
        private readonly KfxSchema m_oExistingSchema;
        private readonly KfxSchema m_oNewSchema;

        internal TableUpdater(KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema)
        {
            m_oDatabase = oDatabase;
            m_oExistingSchema = oExistingSchema;
            m_oNewSchema = oNewSchema;
        }

        public void Update()
        {
            TableIterator oNewIterator = new TableIterator(m_oNewSchema);

            for (oNewIterator.First(); !oNewIterator.IsDone; oNewIterator.Next())
            {
                KfxTable oNewTable = (KfxTable)oNewIterator.Item;
                KfxTable oExistingTable = ExistingTable(oNewTable);
                if (oExistingTable == null)
                {
                    new SqlStatement(m_oDatabase.Dbms.FormatCreateTable(oNewTable)).Execute(m_oDatabase);
                }
                else
                {
                    new ColumnUpdater(m_oDatabase, m_oExistingSchema, m_oNewSchema, oExistingTable, oNewTable).Update();
                }
            }

            for (oNewIterator.First(); !oNewIterator.IsDone; oNewIterator.Next())
            {
                KfxTable oNewTable = (KfxTable)oNewIterator.Item;
                KfxTable oExistingTable = ExistingTable(oNewTable);
                if (oExistingTable != null)
                {
                    new ConstraintUpdater(m_oDatabase, m_oExistingSchema, m_oNewSchema, oExistingTable, oNewTable).Update();
                }
            }
        }

        private KfxTable ExistingTable(KfxTable oNewTable)
        {
            try
            {
                return (KfxTable)new TableIterator(m_oExistingSchema).Lookup(oNewTable);
            }
            catch (COMException)
            {
                return null;
            }
        }
    }
}
