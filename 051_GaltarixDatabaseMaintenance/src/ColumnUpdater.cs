/*
 * Brings a table's columns in line with a new table definition: Update builds column iterators
 * over the existing and new tables and hands them to the inherited Update, and the overrides below
 * supply the add, drop and alter work for a single column. How a column is altered depends on the
 * database type. On Oracle, related constraints are dropped and recreated around the alter and
 * invalid objects are then recompiled. A WebSphere CLOB to NCHAR change is rebuilt through a
 * temporary column. Every other case drops the field's constraints, alters the column and adds the
 * constraints back.
 */
using Galtarix.RENLETEC.Interop;
using Galtarix.IKdoLib;
using System;

namespace Galtarix.DatabaseMaintenance
{
    internal class ColumnUpdater : TableObjectUpdater
    {
        internal ColumnUpdater(KdoDatabase oDatabase, KfxTable oExistingTable, KfxTable oNewTable)
            : base(oDatabase, oExistingTable, oNewTable)
        {
        }

        internal ColumnUpdater(KdoDatabase oDatabase, KfxSchema oExistingSchema, KfxSchema oNewSchema, KfxTable oExistingTable, KfxTable oNewTable)
            : base(oDatabase, oExistingSchema, oNewSchema, oExistingTable, oNewTable)
        {
        }

        public override void Update()
        {
            var oExistingIterator = new ColumnIterator(ExistingTable);
            var oNewIterator = new ColumnIterator(NewTable);

            Update(oExistingIterator, oNewIterator);
        }

        protected override string FormatCreate(IKfxSchemaObject oObject)
        {
            var oColumn = (KfxField)oObject;

            // Both formatters cast to KfxField and build their statement against NewTable.
            return Dbms.FormatAddColumn(NewTable, oColumn);
        }

        protected override string FormatDrop(IKfxSchemaObject oObject)
        {
            var oColumn = (KfxField)oObject;

            return Dbms.FormatDropColumn(NewTable, oColumn);
        }

        protected override void Alter(IKfxSchemaObject oExistingObject, IKfxSchemaObject oNewObject)
        {
            var oNewField = (KfxField)oNewObject;

            if (Dbms.GetDataArchitecture() == KfxDbmsType.kfxDbOracle)
            {
                // Constraints touching the column named in AlterColumn are found and dropped
                // before FormatAlterColumn runs and are recreated after it, so the alter runs
                // while none of them is in place.
                var oOracleConstraintUpdater =
                    new OracleColumnConstraintsUpdater(this.Database, this.ExistingSchema,
                                                       this.NewSchema, this.ExistingTable, this.NewTable)
                    {
                        AlterColumn = oNewField.Name
                    };
                oOracleConstraintUpdater.SearchRelatedConstraints();
                oOracleConstraintUpdater.DropConstraints();

                var sAlterStatement = Dbms.FormatAlterColumn(NewTable, oNewField);
                Execute(sAlterStatement);

                oOracleConstraintUpdater.CreateConstrains();

                // After the alter, each object in the user's schema whose status is not VALID is
                // recompiled in turn.
                var sRetrieveNotValidObjectsSql =
                    "SELECT OBJECT_NAME, OBJECT_TYPE FROM Sys.User_Objects WHERE Status <> 'VALID'";

                var sAlteringSql = "ALTER {0} {1} COMPILE";

                var oRecordset = Database.OpenRecordset(sRetrieveNotValidObjectsSql);
                using (new ComDisposer(oRecordset))
                {
                    while (!oRecordset.EOF)
                    {
                        var sType = oRecordset.get_FieldValueString("OBJECT_TYPE");
                        // Types ending in " BODY" move BODY after COMPILE: the row (PACKAGE BODY,
                        // P1) yields "ALTER PACKAGE P1 COMPILE BODY", while (VIEW, V1) yields
                        // "ALTER VIEW V1 COMPILE".
                        var sBody = sType.EndsWith(" BODY") ? " BODY" : "";
                        Execute(String.Format(sAlteringSql,
                                              sType.Substring(0, sType.Length - sBody.Length),
                                              oRecordset.get_FieldValueString("OBJECT_NAME")) + sBody);
                        oRecordset.MoveNext();
                    }
                    oRecordset.Close();
                }
            }
            else
            {
                var oExistingField = (KfxField)oExistingObject;

                // For a column Notes, the data is copied into a new DBCLOB column NotesTempCol,
                // the field's constraints and the old column are dropped, NotesTempCol is renamed
                // to the new field name, and the constraints are added back.
                if (Dbms.GetDataArchitecture() == KfxDbmsType.kfxDbWebsphere &&
                    oExistingField.DataType == KfxDataType.kfxDtClob &&
                    oNewField.DataType == KfxDataType.kfxDtNchar)
                {
                    var sTempColumnName = String.Format("{0}TempCol", oExistingField.Name);
                    var sSql = String.Format("ALTER TABLE {0} ADD COLUMN {1} DBCLOB;",
                                             oExistingField.Table.Name,
                                             sTempColumnName);
                    Execute(sSql);

                    sSql = String.Format("UPDATE {0} SET {1}={2}",
                                         oExistingField.Table.Name,
                                         sTempColumnName,
                                         oExistingField.Name);
                    Execute(sSql);
                    
                    // An empty string from either constraint formatter means there is nothing to
                    // run, and the statement is skipped.
                    var sDropConstraints = Dbms.FormatDropConstraintsOnField(NewTable, oNewField);
                    if (sDropConstraints.Length != 0)
                    {
                        Execute(sDropConstraints);
                    }  
     
                    sSql = Dbms.FormatDropColumn(oExistingField.Table, oExistingField);
                    Execute(sSql);

                    sSql = String.Format("ALTER TABLE {0} RENAME COLUMN {1} TO {2}",
                                         NewTable.Name,
                                         sTempColumnName,
                                         oNewField.Name);
                    Execute(sSql);

                    var sSqlConstraintsStatements = Dbms.FormatAddConstraintsOnField(NewTable, oNewField);
                    if (sSqlConstraintsStatements.Length != 0)
                    {
                        Execute(sSqlConstraintsStatements);
                    }
                }
                else
                {
                    // The generic path: constraints come off before the alter and go back on after
                    // it.
                    var sDropConstraints = Dbms.FormatDropConstraintsOnField(NewTable, oNewField);
                    if (sDropConstraints.Length != 0)
                    {
                        Execute(sDropConstraints);
                    }

                    var sSqlStatement = Dbms.FormatAlterColumn(NewTable, oNewField);
                    Execute(sSqlStatement);

                    var sSqlConstraintsStatements = Dbms.FormatAddConstraintsOnField(NewTable, oNewField);
                    if (sSqlConstraintsStatements.Length != 0)
                    {
                        Execute(sSqlConstraintsStatements);
                    }
                }
            }
        }
    }
}
