/*
 * Drops one kind of schema object of the existing schema and creates that kind from the new
 * schema, one SQL statement per object. A subclass passes an iterator over its objects to the
 * protected loops and supplies each object's SQL through FormatDrop and FormatCreate; Execute then
 * runs that SQL on the database.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Drops the functions, views, procedures or triggers of the existing schema and creates those
    /// of the new one; subclasses give the objects and the SQL of each.
    /// </summary>
    internal abstract class ProgrammaticObjectUpdater
    {
        private readonly KdoDatabase m_oDatabase;
        private readonly KfxSchema m_oExistingSchema;
        private readonly KfxSchema m_oNewSchema;

        internal ProgrammaticObjectUpdater( KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema )
        {
            m_oDatabase = oDatabase;
            m_oExistingSchema = oExistingSchema;
            m_oNewSchema = oNewSchema;
        }

        protected KdoDatabase Database { get { return m_oDatabase; } }

        protected KfxSchema ExistingSchema { get { return m_oExistingSchema; } }

        protected KfxSchema NewSchema { get { return m_oNewSchema; } }

        protected KfxDbms Dbms { get { return m_oDatabase.Dbms; } }

        public abstract void DropOld();

        public abstract void CreateNew();

        protected abstract string FormatCreate( IKfxSchemaObject oObject );

        protected abstract string FormatDrop( IKfxSchemaObject oObject );

        protected void DropOld( SchemaObjectIterator oIterator )
        {
            // First resets the index, and the count was fixed when the iterator was built; an
            // exception from Execute stops the loop after the earlier statements have already run.
            for ( oIterator.First(); !oIterator.IsDone; oIterator.Next() )
            {
                Execute( FormatDrop( oIterator.Item ) );
            }
        }

        protected void CreateNew( SchemaObjectIterator oIterator )
        {
            for ( oIterator.First(); !oIterator.IsDone; oIterator.Next() )
            {
                Execute( FormatCreate( oIterator.Item ) );
            }
        }

        protected void Execute( string strSql )
        {
            // A null or empty statement is skipped, so a formatter can leave an object out.
            if ( !string.IsNullOrEmpty( strSql ) )
            {
                new SqlStatement( strSql ).Execute( m_oDatabase );
            }
        }
    }
}
