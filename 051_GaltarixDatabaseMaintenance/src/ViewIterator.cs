using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Walks a schema's views by position, sized from the view count at construction.
    /// </summary>
    class ViewIterator : SchemaObjectIterator
    {
        internal ViewIterator( KfxSchema oSchema ) : base( oSchema, oSchema.ViewCount ) {}

        protected internal override IKfxSchemaObject Item
        {
            get
            {
                return Schema.View[ Index ];
            }
        }

        protected internal override IKfxSchemaObject Lookup( IKfxSchemaObject oKey )
        {
            return Schema.View[ oKey.Name ];
        }
    }
}
