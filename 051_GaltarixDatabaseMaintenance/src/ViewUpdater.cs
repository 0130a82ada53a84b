/*
 * Adapts the generic schema-object updater to views: dropping walks the views of the existing
 * schema, creating walks those of the new schema, and each view becomes DBMS-specific statement
 * text.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
	internal class ViewUpdater : ProgrammaticObjectUpdater
	{
		
		internal ViewUpdater(KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema) : base(oDatabase, oExistingSchema, oNewSchema)
		{
		}

		public override void DropOld()
		{
			ViewIterator oIterator = new ViewIterator(base.ExistingSchema);
			DropOld(oIterator);
		}

		public override void CreateNew()
		{
			ViewIterator oIterator = new ViewIterator(base.NewSchema);
			CreateNew(oIterator);
		}

		protected override string FormatCreate(IKfxSchemaObject oObject)
		{
			// The direct cast throws InvalidCastException if any object other than a KfxView
			// reaches this method.
			KfxView oView = (KfxView) oObject;
			return Dbms.FormatCreateView(oView);
		}

		protected override string FormatDrop(IKfxSchemaObject oObject)
		{
			KfxView oView = (KfxView) oObject;
			return Dbms.FormatDropView(oView);
		}
	}
}
