using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    /// <summary>
    /// Removes the procedures of the existing schema and creates those of the new schema. The Dbms
    /// formatter builds the SQL for each procedure.
    /// </summary>
    internal class ProcedureUpdater : ProgrammaticObjectUpdater
    {
        internal ProcedureUpdater(KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema)
            : base(oDatabase, oExistingSchema, oNewSchema)
        {
        }

        public override void DropOld()
        {
            DropOld(new ProcedureIterator(ExistingSchema));
        }

        public override void CreateNew()
        {
            CreateNew(new ProcedureIterator(NewSchema));
        }

        protected override string FormatCreate(IKfxSchemaObject oObject)
        {
            return Dbms.FormatCreateProcedure((KfxProcedure)oObject);
        }

        protected override string FormatDrop(IKfxSchemaObject oObject)
        {
            return Dbms.FormatDropProcedure((KfxProcedure)oObject);
        }
    }
}
