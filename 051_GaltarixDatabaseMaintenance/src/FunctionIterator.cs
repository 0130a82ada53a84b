/*
 * Walks a schema's functions by position, bounded by the schema's function count, and resolves a
 * key to the schema function with the same name.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    class FunctionIterator : SchemaObjectIterator
    {
        internal FunctionIterator( KfxSchema oSchema ) : base( oSchema, oSchema.FunctionCount ) {}

        protected internal override IKfxSchemaObject Item 
        { 
            get 
            { 
                return Schema.Function[ Index ];
            }
        }

        protected internal override IKfxSchemaObject Lookup( IKfxSchemaObject oKey ) 
        {
            return Schema.Function[ oKey.Name ];
        }
    }
}
