/*
 * Replaces schema functions in two phases: DropOld walks the existing schema's functions and
 * CreateNew walks the new schema's functions, each through the inherited iterator-based routine.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    internal class FunctionUpdater : ProgrammaticObjectUpdater
    {
        internal FunctionUpdater(KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema)
            : base(oDatabase, oExistingSchema, oNewSchema)
        {
        }

        public override void DropOld()
        {
            var oExistingIterator = new FunctionIterator(ExistingSchema);

            DropOld(oExistingIterator);
        }

        public override void CreateNew()
        {
            var oNewIterator = new FunctionIterator(NewSchema);

            CreateNew(oNewIterator);
        }

        protected override string FormatCreate(IKfxSchemaObject oObject)
        {
            var oFunction = (KfxFunction)oObject;

            // Both formatters cast to KfxFunction and leave the SQL text to the Dbms formatter.
            return Dbms.FormatCreateFunction(oFunction);
        }

        protected override string FormatDrop(IKfxSchemaObject oObject)
        {
            var oFunction = (KfxFunction)oObject;

            return Dbms.FormatDropFunction(oFunction);
        }
    }
}
