/*
 * Walks a table's constraints by position and finds a constraint by name with a linear scan.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    class ConstraintIterator : SchemaObjectIterator
    {
        internal ConstraintIterator( KfxTable oTable ) : base( oTable, oTable.ConstraintCount ) {}

        protected internal override IKfxSchemaObject Item 
        { 
            get 
            { 
                return Table.Constraint[ Index ];
            }
        }

        protected internal override IKfxSchemaObject Lookup( IKfxSchemaObject oKey ) 
        {
            IKfxSchemaObject oCons = null;
            // A separate iterator is used so the scan does not move this iterator's position;
            // names are compared with exact case, the first match wins, and null comes back when
            // none matches.
            ConstraintIterator oConsIter = new ConstraintIterator( Table );

            oConsIter.First();
            while ( !oConsIter.IsDone )
            {
                if ( oConsIter.Item.Name == oKey.Name )
                {
                    oCons = oConsIter.Item;
                    break;
                }
                oConsIter.Next();
            }

            return oCons;
        }
    }
}
