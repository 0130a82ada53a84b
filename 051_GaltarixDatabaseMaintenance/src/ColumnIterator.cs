/*
 * Walks a table's fields by position, bounded by the table's field count, and resolves a key to
 * the field in this table with the same name.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    class ColumnIterator : SchemaObjectIterator
    {
        internal ColumnIterator( KfxTable oTable ) : base( oTable, oTable.FieldCount ) {}

        protected internal override IKfxSchemaObject Item 
        { 
            get 
            { 
                return Table.Field[ Index ];
            }
        }

        protected internal override IKfxSchemaObject Lookup( IKfxSchemaObject oKey ) 
        {
            return Table.Field[ oKey.Name ];
        }
    }
}
