/*
 * Synchronises a table's constraints with a new definition: Update passes constraint iterators
 * over both tables to the inherited Update and then drops every constraint in the new table whose
 * type is do-not-generate or other. Primary keys are handled separately throughout, because their
 * existence and their real name come from running the constraint's FormatExists query. Altering a
 * primary key first drops the constraints in either schema that reference its columns. It then
 * drops the key by its database name, creates the new key, and recreates the referencing
 * constraints still defined in the new schema.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
    internal class ConstraintUpdater : TableObjectUpdater
    {
        internal ConstraintUpdater(KdoDatabase oDatabase, KfxTable oExistingTable, KfxTable oNewTable)
            : base(oDatabase, oExistingTable, oNewTable)
        {
        }

        internal ConstraintUpdater(KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema, KfxTable oExistingTable, KfxTable oNewTable)
            : base(oDatabase, oExistingSchema, oNewSchema, oExistingTable, oNewTable)
        {
        }

        public override void Update()
        {
            var oExistingIterator = new ConstraintIterator(ExistingTable);
            var oNewIterator = new ConstraintIterator(NewTable);

            Update(oExistingIterator, oNewIterator);
            // Runs after the inherited Update: constraints of the new table whose type
            // FormatCreate refuses to generate are passed to Drop here.
            RemoveObsoleteConstraints(oNewIterator);
        }

        protected override string FormatCreate(IKfxSchemaObject oObject)
        {
            var oConstraint = (KfxConstraint)oObject;
            // Non-generated types yield an empty string, which ExecuteCreate treats as nothing to
            // run.
            if (IsDoNotGenerateConstraint(oConstraint))
            {
                return string.Empty;
            }
            
            return Dbms.FormatAddConstraint(oConstraint.Table, oConstraint);
        }

        protected override string FormatDrop(IKfxSchemaObject oObject)
        {
            var oConstraint = (KfxConstraint)oObject;

            return Dbms.FormatDropConstraint(oConstraint.Table, oConstraint);
        }

        protected override void Alter(IKfxSchemaObject oExistingObject, IKfxSchemaObject oNewObject)
        {
            var oExistingConstraint = (IKfxConstraint)oExistingObject;

            var columnsToFix = new List<KfxConstraint>();

            // The drop-and-rebuild work below runs only when the exists query finds the primary
            // key; if it finds nothing, the new object is created without any drops.
            if (oExistingConstraint.Type == KfxConstraintType.kfxConstrPrimaryKey)
            {
                var existsRecordset = OpenExistsRecordset(oExistingConstraint);
                if (!existsRecordset.EOF)
                {
                    var checkList = new List<string>();

                    // checkList holds the key's column names, e.g. {ID}. A constraint on Orders
                    // with RefTable equal to this table and RefField ID shares one name with it,
                    // so the intersection count is 1 and it is treated as depending on the key.
                    for (var j = 0; j < oExistingConstraint.FieldCount; j++)
                    {
                        checkList.Add(oExistingConstraint.get_Field(j));
                    }

                    // Search for likely columns to break 
                    for (int i = 0, cout = NewSchema == null ? 0 : NewSchema.TableCount; i < cout; i++)
                    {
                        var oTable = NewSchema.get_Table(i);
                        for (int j = 0, counts = oTable.ConstraintCount; j < counts; j++)
                        {
                            var constraint = oTable.get_Constraint(j);
                            if (constraint.RefTable.Equals(ExistingTable.Name)) // find all reference to table
                            {
                                // construct all referenced columns
                                int refCount = constraint.RefFieldCount;
                                var refTabList = new List<string>();
                                for (int k = 0; k < refCount; k++)
                                {
                                    refTabList.Add(constraint.get_RefField(k));
                                }
                                if (checkList.Intersect(refTabList).Count() > 0)
                                {
                                    // Constraints from the new schema that depend on the key are
                                    // dropped now and, unless they have a non-generated type, are
                                    // queued in columnsToFix to be created again after the new key
                                    // exists.
                                    Drop(constraint);
                                    var c = NewSchema.get_Table(oTable.Name).get_Constraint(constraint.Name);
                                    if (!IsDoNotGenerateConstraint(c))
                                    {
                                        columnsToFix.Add(c);
                                    }
                                }
                            }
                        }
                    }

                    for (int i = 0, cout = ExistingSchema == null ? 0 : ExistingSchema.TableCount; i < cout; i++)
                    {
                        var oTable = ExistingSchema.get_Table(i);
                        var oNewTable = NewSchema.get_Table(oTable.Name);

                        for (int j = 0, counts = oTable.ConstraintCount; j < counts; j++)
                        {
                            var constraint = oTable.get_Constraint(j);
                            if (constraint.RefTable.Equals(ExistingTable.Name)) 
                            {
                                int refCount = constraint.RefFieldCount;
                                var refTabList = new List<string>();
                                for (int k = 0; k < refCount; k++)
                                {
                                    refTabList.Add(constraint.get_RefField(k));
                                }

                                if (checkList.Intersect(refTabList).Count() > 0)
                                {
                                    // Existing-schema constraints that reference the key are
                                    // dropped here only when Lookup finds no counterpart for them
                                    // in the new table.
                                    if (new ConstraintIterator(oNewTable).Lookup(constraint) == null)
                                    {
                                        Drop(constraint);
                                    }
                                }
                            }
                        }
                    }

                    // The key is dropped by the name in the first column of the exists query's
                    // row, not by the schema's constraint name.
                    var sName = existsRecordset.get_FieldValueString(0);
                    var sSql = Dbms.FormatDropPrimaryKey(NewTable, sName);
                    Execute(sSql);
                }
            }
            else
            {
                // Any constraint that is not a primary key is dropped through the base
                // implementation before it is recreated.
                base.Drop(oExistingObject);
            }

            // The new constraint is created before the queued constraints that reference its
            // columns.
            ExecuteCreate(oNewObject);
            foreach (var column in columnsToFix)
            {
                Create(column);
            }
        }

        protected override bool SchemaObjectExists(IKfxSchemaObject oObject)
        {
            var oConstraint = (IKfxConstraint)oObject;
            var bExists = false;
            
            if (oConstraint.Type == KfxConstraintType.kfxConstrPrimaryKey)
            {
                // A primary key counts as existing when its FormatExists query returns at least
                // one row.
                bExists = !OpenExistsRecordset(oConstraint).EOF;
            }
            else
            {
                bExists = base.SchemaObjectExists(oObject);
            }
            
            return bExists;
        }

        protected IKdoRecordset OpenExistsRecordset(IKfxConstraint oConstraint)
        {
            return Database.OpenRecordset(oConstraint.FormatExists(Dbms));
        }

        protected override void Drop(IKfxSchemaObject oObject)
        {
            var constraint = (IKfxConstraint)oObject;

            if (constraint.Type == KfxConstraintType.kfxConstrPrimaryKey)
            {
                // When the query returns no row, nothing is executed, so dropping a primary key
                // that is absent does nothing.
                var existsRecordset = OpenExistsRecordset(constraint);
                if (!existsRecordset.EOF)
                {
                    var sName = existsRecordset.get_FieldValueString(0);
                    var sSql = Dbms.FormatDropPrimaryKey(NewTable, sName);

                    Execute(sSql);
                }
            }
            else
            {
                base.Drop(oObject);
            }
        }

        protected override void ExecuteCreate(IKfxSchemaObject oObject)
        {
            var sSql = FormatCreate(oObject);
            if (!string.IsNullOrEmpty(sSql))
            {
                // Empty SQL, as produced for non-generated types, is skipped; any other text is
                // run through ExecuteMultipleStatements.
                ExecuteMultipleStatements(sSql);
            }
        }

        private void RemoveObsoleteConstraints(ConstraintIterator oIterator)
        {
            // The iterator passed in is the one Update already used, so First positions it at the
            // start before walking it.
            oIterator.First();
            while (!oIterator.IsDone)
            {
                var oConstraint = (IKfxConstraint)oIterator.Item;

                if (IsDoNotGenerateConstraint(oConstraint))
                {
                    Drop(oConstraint);
                }

                oIterator.Next();
            }
        }

        protected bool IsDoNotGenerateConstraint(IKfxConstraint oKfxConstraint)
        {
            // Both kfxConstrDoNotGenerate and kfxConstrOther count as not generated; FormatCreate,
            // Alter and RemoveObsoleteConstraints rely on this test.
            return oKfxConstraint.Type == KfxConstraintType.kfxConstrDoNotGenerate ||
                   oKfxConstraint.Type == KfxConstraintType.kfxConstrOther;
        }
    }
}
