/*
 * Replaces triggers for a whole schema at once: DropOld and CreateNew hand the existing and new
 * schemas straight to the database's DropTriggers and CreateTriggers.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    internal class TriggerUpdater : ProgrammaticObjectUpdater
    {
        internal TriggerUpdater(KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema)
            : base(oDatabase, oExistingSchema, oNewSchema)
        {
        }

        public override void DropOld()
        {
            Database.DropTriggers(ExistingSchema);
        }

        public override void CreateNew()
        {
            Database.CreateTriggers(NewSchema);
        }

        /// <summary>
        /// These formatters return empty strings, and neither DropOld nor CreateNew here calls
        /// them.
        /// </summary>
        protected override string FormatCreate(IKfxSchemaObject oObject)
        {
            return "";
        }

        protected override string FormatDrop(IKfxSchemaObject oObject)
        {
            return "";
        }
    }
}
