using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Walks a schema's tables by position, sized from the table count at construction.
    /// </summary>
    class TableIterator : SchemaObjectIterator
    {
        internal TableIterator( KfxSchema oSchema ) : base( oSchema, oSchema.TableCount ) {}

        protected internal override IKfxSchemaObject Item
        {
            get
            {
                return Schema.Table[ Index ];
            }
        }

        protected internal override IKfxSchemaObject Lookup( IKfxSchemaObject oKey )
        {
            return Schema.Table[ oKey.Name ];
        }
    }
}
