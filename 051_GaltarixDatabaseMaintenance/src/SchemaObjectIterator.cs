using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Walks the objects of a schema or of a table by position; subclasses say which objects and
    /// how one is found by name.
    /// </summary>
    abstract class SchemaObjectIterator
    {
        private readonly KfxSchema m_oSchema;
        private readonly KfxTable m_oTable;
        private readonly int m_nCount;
        private int m_nIndex;

        protected SchemaObjectIterator( KfxSchema oSchema, int nCount )
        {
            m_oSchema = oSchema;
            m_nCount = nCount;
        }

        protected SchemaObjectIterator( KfxTable oTable, int nCount )
        {
            m_oTable = oTable;
            m_nCount = nCount;
        }

        protected KfxSchema Schema { get { return m_oSchema; } }

        protected KfxTable Table { get { return m_oTable; } }

        protected int Index { get { return m_nIndex; } }

        public void First() { m_nIndex = 0; }

        public void Next() { m_nIndex++; }

        public bool IsDone { get { return m_nIndex >= m_nCount; } }

        protected internal abstract IKfxSchemaObject Item { get; }

        /// <summary>The object of this schema or table with the key's name, or null.</summary>
        protected internal abstract IKfxSchemaObject Lookup( IKfxSchemaObject oKey );
    }
}
