using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Walks a schema's procedures by position, sized from the procedure count at construction.
    /// </summary>
    class ProcedureIterator : SchemaObjectIterator
    {
        internal ProcedureIterator( KfxSchema oSchema ) : base( oSchema, oSchema.ProcedureCount ) {}

        protected internal override IKfxSchemaObject Item
        {
            get
            {
                return Schema.Procedure[ Index ];
            }
        }

        protected internal override IKfxSchemaObject Lookup( IKfxSchemaObject oKey )
        {
            return Schema.Procedure[ oKey.Name ];
        }
    }
}
