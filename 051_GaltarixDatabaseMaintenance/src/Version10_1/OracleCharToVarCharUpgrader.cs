/*
 * Converts CHAR38-typed columns of a fixed list of tables to Oracle VARCHAR2(38), together with
 * the foreign-key columns in any table that reference them. Perform scans the schema and drops
 * each affected constraint at once, pushing its re-creation SQL onto a stack. It queues column
 * ALTER statements on two more stacks. Only after the scan are the listed tables' columns altered,
 * then the referencing foreign-key columns, then the constraints re-created. Two lists keyed by
 * "Table.Name" stop any constraint or column being handled twice, and every object Oracle then
 * reports as not VALID is recompiled.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Galtarix.RENLETEC.Interop;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_1
{
    class OracleCharToVarCharUpgrader : CustomUpgrader
    {
        /// <summary>
        /// Upper-case names of the tables to convert. Perform upper-cases each schema table name
        /// before the lookup, so schema casing does not matter. Tables are still visited in schema
        /// order, not in this set's sorted order.
        /// </summary>
        private SortedSet<string> m_oChar2VarcharTables;

        #region constructor
        /// <summary>
        /// Membership here is the only thing that selects a table. A table absent from the set
        /// keeps its own CHAR38 columns, but its foreign-key columns are still altered when they
        /// reference a listed CHAR38 column.
        /// </summary>
        public OracleCharToVarCharUpgrader()
        {
            m_oChar2VarcharTables = new SortedSet<string>();
            m_oChar2VarcharTables.Add("ACISC5BATCH");
            m_oChar2VarcharTables.Add("ACISC5MODULELAUNCH");
            m_oChar2VarcharTables.Add("ACISCBATCHCLASS");
            m_oChar2VarcharTables.Add("ACISCBATCHCLASSREPLICATION");
            m_oChar2VarcharTables.Add("ACISCFAILOVERSITE");
            m_oChar2VarcharTables.Add("ACISCLICENSE");
            m_oChar2VarcharTables.Add("ACISCOPTIONS");
            m_oChar2VarcharTables.Add("ACISCPROCESS");
            m_oChar2VarcharTables.Add("ACISCPROFILE");
            m_oChar2VarcharTables.Add("ACISCSITE");
            m_oChar2VarcharTables.Add("ACISCSITEPRIORITYLIST");
            m_oChar2VarcharTables.Add("ACISCTRANSFER");
            m_oChar2VarcharTables.Add("ACISCVOLLICENSELIMIT");
            m_oChar2VarcharTables.Add("ACISIDMAP");
            m_oChar2VarcharTables.Add("ACISRCENTRALSITE");
            m_oChar2VarcharTables.Add("ACISRPOLLING");
            m_oChar2VarcharTables.Add("ACISRPROPERTY");
            m_oChar2VarcharTables.Add("ACISRTRANSFER");
            m_oChar2VarcharTables.Add("BATCH");
            m_oChar2VarcharTables.Add("BATCHCATALOG");
            m_oChar2VarcharTables.Add("BATCHCATCUSTOMSTRINGSTORAGE");
            m_oChar2VarcharTables.Add("BATCHCATCUSTOMSTRINGSTORAGEEXT");
            m_oChar2VarcharTables.Add("BATCHCLASSFILTER");
            m_oChar2VarcharTables.Add("BATCHDEF");
            m_oChar2VarcharTables.Add("BATCHDEFID");
            m_oChar2VarcharTables.Add("BATCHFOLDER");
            m_oChar2VarcharTables.Add("BATCHDOCUMENT");
            m_oChar2VarcharTables.Add("BATCHPAGE");
            m_oChar2VarcharTables.Add("BATCHQUEUE");
            m_oChar2VarcharTables.Add("DATABASEVARS");
            m_oChar2VarcharTables.Add("PTABLEDELETEBATCHDEFID");
            m_oChar2VarcharTables.Add("QUEUE");
            m_oChar2VarcharTables.Add("STATSBATCH");
            m_oChar2VarcharTables.Add("STATSBATCHMODULE");
            m_oChar2VarcharTables.Add("STATSFORMTYPE");
            m_oChar2VarcharTables.Add("STATSMODULELAUNCH");
            m_oChar2VarcharTables.Add("XLOCK");
            m_oChar2VarcharTables.Add("TRANSACTIONSTATUS");
        }
        #endregion

        #region overridden methods

        protected override void Perform()
        {
            var kfxSchema = ((IKdoDatabase)Database).Schema;

            KfxTable oKfxTable = null;
            KfxTable oKfxTableChanged = null;
            KfxField oKfxField = null;
            KfxConstraint oKfxConst = null;
            string strSql = null;

            int tableCount = 0;
            int foreignKeyCount = 0;
            int fieldCount = 0;
            int fkFieldsInConstraintCount = 0;

            // Holds re-creation SQL both for foreign keys in other tables and for the listed
            // tables' own key and index constraints; it is drained last.
            Stack<string> recreateFKStatements = new Stack<string>();
            // ALTERs for referencing foreign-key columns go on the first stack, and ALTERs for the
            // listed tables' own CHAR38 columns on the second; the second is drained first.
            Stack<string> modifyPKFKColStatements = new Stack<string>();
            Stack<string> modifyColStatements = new Stack<string>();

            // Entries are "Table.Column" and "Table.Constraint". A column already queued, whether
            // as a foreign-key column or as a listed table's own column, gets no second ALTER. A
            // constraint is dropped and queued only once.
            List<string> listPKFKColumns = new List<string>();
            List<string> listConstraints = new List<string>();

            // For example, table QUEUE and column ColA give "ALTER TABLE QUEUE MODIFY (ColA
            // VARCHAR2(38))".
            string oAlterTable = "ALTER TABLE {0} MODIFY ({1} VARCHAR2(38))";


            // Find all tables with a CHAR38 content column referencing the changed tables primary key.
            // Drop the foreign key constraint and push the constraint creation sql on a stack.
            // Modify the fields in the changed tables primary and foreign key constraints to VARCHAR2(38) and push the
            // modification sql on a stack.
            for (tableCount = 0; tableCount <= kfxSchema.TableCount - 1; tableCount++)
            {
                oKfxTableChanged = kfxSchema.get_Table(tableCount);
                strSql = ((IKfxDbms)((IKdoDatabase)Database).Dbms).FormatCreateTable(oKfxTableChanged);

                string upperCaseTableName = oKfxTableChanged.Name.ToUpper();
                // Only process the tables listed in the m_oChar2VarcharTables set.
                if (m_oChar2VarcharTables.Contains(upperCaseTableName))
                {
                    // Scans every schema table, the changed one included, for constraints
                    // referencing the changed table. Here foreignKeyCount indexes tables and
                    // fieldCount indexes constraints.
                    for (foreignKeyCount = 0; foreignKeyCount <= kfxSchema.TableCount - 1; foreignKeyCount++)
                    {
                        oKfxTable = kfxSchema.get_Table(foreignKeyCount);

                        for (fieldCount = 0; fieldCount <= oKfxTable.ConstraintCount - 1; fieldCount++)
                        {
                            oKfxConst = oKfxTable.get_Constraint(fieldCount);

                            if (oKfxConst.Type == KfxConstraintType.KfxCONST_FOREIGNKEY ||
                                oKfxConst.Type == KfxConstraintType.KfxCONST_ACFOREIGNKEY)
                            {
                                // The generated ADD CONSTRAINT text is both the text searched for
                                // the referenced table name and, if the constraint qualifies, the
                                // statement later pushed to re-create it.
                                strSql = ((IKfxDbms)((IKdoDatabase)Database).Dbms).FormatAddConstraint(oKfxTable, oKfxConst);

                                // A plain, case-sensitive substring test. It matches only when the
                                // SQL holds "REFERENCES ", the table name exactly as stored in the
                                // schema, and "(" with no space between them.
                                if (strSql.Contains(string.Concat("REFERENCES ", oKfxTableChanged.Name, "(")))
                                {
                                    // We found a foreign key constraint referencing the changed table. We need to iterate
                                    // over the referenced columns to find out if we need to modify a varchar(38) in the 
                                    // changed table.
                                    for (fkFieldsInConstraintCount = 0; fkFieldsInConstraintCount <= oKfxConst.RefFieldCount - 1; fkFieldsInConstraintCount++)
                                    {
                                        // Looks up the referenced column in the changed table by
                                        // name; a null result counts as not CHAR38. The
                                        // referencing column used below is the one at the same
                                        // position i in the constraint.
                                        if (IsChar38DataType(oKfxTableChanged.get_Field(oKfxConst.get_RefField(fkFieldsInConstraintCount))))
                                        {
                                            // The drop runs now, before any column is altered,
                                            // while the ADD text pushed on the next lines waits on
                                            // the stack. The check keeps a constraint with several
                                            // CHAR38 columns from being dropped twice.
                                            if (!listConstraints.Contains(
                                                string.Concat(oKfxTable.Name, ".", oKfxConst.Name)))
                                            {
                                                listConstraints.Add(
                                                    string.Concat(oKfxTable.Name, ".", oKfxConst.Name));
                                                recreateFKStatements.Push(strSql);

                                                strSql = ((IKfxDbms)((IKdoDatabase)Database).Dbms).FormatDropConstraint(oKfxTable, oKfxConst);
                                                Execute(strSql);
                                            }

                                            // Queues the referencing column for ALTER once per
                                            // "Table.Column", even when several constraints share
                                            // it.
                                            if (!listPKFKColumns.Contains(
                                                string.Concat(oKfxTable.Name, ".", oKfxConst.get_Field(fkFieldsInConstraintCount))))
                                            {
                                                listPKFKColumns.Add(
                                                    string.Concat(oKfxTable.Name, ".", oKfxConst.get_Field(fkFieldsInConstraintCount)));
                                                modifyPKFKColStatements.Push(
                                                    string.Format(oAlterTable, oKfxTable.Name,
                                                        oKfxConst.get_Field(fkFieldsInConstraintCount)));
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // We now iterate over all columns in the changed table.
                    for (foreignKeyCount = 0; foreignKeyCount <= oKfxTableChanged.FieldCount - 1; foreignKeyCount++)
                    {
                        // We iterate trough the constraints on the changed table to find out if a INDEXNAME, ACPRIMARYKEY
                        // or PRIMARYKEY constraints exist. If we find one, we need to modify the corresponding column to 
                        // VARCHAR2(38)
                        oKfxField = oKfxTableChanged.get_Field(foreignKeyCount);

                        // Only the CHAR38, CHAR38I and CHAR38L columns of the listed table are
                        // altered; other data types are left as they are.
                        if (oKfxField.DataType == KfxDataType.KfxFIELD_CHAR38 ||
                            oKfxField.DataType == KfxDataType.KfxFIELD_CHAR38I ||
                            oKfxField.DataType == KfxDataType.KfxFIELD_CHAR38L)
                        {
                            // Shares its list with the foreign-key column pass, so a column
                            // already queued there is not queued again here.
                            if (!listPKFKColumns.Contains(string.Concat(oKfxTableChanged.Name, ".", oKfxField.Name)))
                            {
                                listPKFKColumns.Add(string.Concat(oKfxTableChanged.Name, ".", oKfxField.Name));
                                strSql = string.Format(oAlterTable, oKfxTableChanged.Name, oKfxField.Name);
                                modifyColStatements.Push(strSql);
                            }

                            for (fieldCount = 0; fieldCount <= oKfxTableChanged.ConstraintCount - 1; fieldCount++)
                            {
                                oKfxConst = oKfxTableChanged.get_Constraint(fieldCount);
                                // Primary key, AC primary key and index-name constraints that
                                // contain this column are dropped now and queued for re-creation.
                                // They are pushed after the foreign keys found above for the same
                                // table, so popping re-creates the key before the foreign keys
                                // that reference it.
                                if (oKfxConst.Type == KfxConstraintType.KfxCONST_INDEXNAME || oKfxConst.Type == KfxConstraintType.KfxCONST_ACPRIMARYKEY || oKfxConst.Type == KfxConstraintType.KfxCONST_PRIMARYKEY)
                                {
                                    for (fkFieldsInConstraintCount = 0; fkFieldsInConstraintCount <= oKfxConst.FieldCount - 1; fkFieldsInConstraintCount++)
                                    {
                                        // Exact, case-sensitive comparison with the column name; a
                                        // constraint listing the column in different casing is
                                        // neither dropped nor re-created.
                                        if (oKfxConst.get_Field(fkFieldsInConstraintCount).Equals(oKfxField.Name))
                                        {
                                            if (!listConstraints.Contains(string.Concat(oKfxTableChanged.Name, ".", oKfxConst.Name)))
                                            {
                                                listConstraints.Add(string.Concat(oKfxTableChanged.Name, ".", oKfxConst.Name));

                                                strSql = ((IKfxDbms)((IKdoDatabase)Database).Dbms).FormatDropConstraint(oKfxTableChanged, oKfxConst);
                                                Execute(strSql);
                                                strSql = ((IKfxDbms)((IKdoDatabase)Database).Dbms).FormatAddConstraint(oKfxTableChanged, oKfxConst);
                                                recreateFKStatements.Push(strSql);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // Draining order matters: the listed tables' own columns first, then referencing
            // foreign-key columns, then constraints, so every constraint is added back onto
            // columns that have already been converted.
            while (modifyColStatements.Count > 0)
            {
                strSql = modifyColStatements.Pop();
                Execute(strSql);
            }
            while (modifyPKFKColStatements.Count > 0)
            {
                strSql = modifyPKFKColStatements.Pop();
                Execute(strSql);
            }
            while (recreateFKStatements.Count > 0)
            {
                strSql = recreateFKStatements.Pop();
                Execute(strSql);
            }

            // Now compile all invalid object
            strSql = "ALTER {0} {1} COMPILE";
            // Reads the name and type of each user object whose Status is not VALID, after all
            // table changes have run.
            var oDbForeignKeys = ((IKdoDatabase)Database).OpenRecordset("SELECT OBJECT_NAME, OBJECT_TYPE FROM Sys.User_Objects WHERE Status <> 'VALID'");
            using (new ComDisposer(oDbForeignKeys))
            {
                while (!oDbForeignKeys.EOF)
                {
                    string strType = oDbForeignKeys.get_FieldValueString("OBJECT_TYPE");
                    // For type "PACKAGE BODY" the suffix is cut to give PACKAGE and then appended,
                    // producing "ALTER PACKAGE name COMPILE BODY". A type such as VIEW gives
                    // "ALTER VIEW name COMPILE".
                    string strBody = strType.EndsWith(" BODY") ? " BODY" : "";
                    Execute(string.Format(strSql, strType.Substring(0, strType.Length - strBody.Length), oDbForeignKeys.get_FieldValueString("OBJECT_NAME")) + strBody);
                    oDbForeignKeys.MoveNext();
                }
                oDbForeignKeys.Close();
            }
        }
        #endregion

        #region private methods

        /// <summary>
        /// Splits only at the first semicolon and runs the parts in order. "A;B" runs A then B,
        /// while "A;B;C" runs A then "B;C" as one statement. Text without a semicolon runs as a
        /// single statement.
        /// </summary>
        protected void Execute(string strSql)
        {

            int nResult = strSql.IndexOf(";");

            if (nResult == -1)
            {
                SqlStatement sSql = new SqlStatement(strSql);
                sSql.Execute(Database);
            }
            else
            {
                SqlStatement sSql = new SqlStatement(strSql.Substring(0, nResult));
                sSql.Execute(Database);
                sSql = new SqlStatement(strSql.Substring(nResult + 1));
                sSql.Execute(Database);
            }
        }

        /// <summary>
        /// Null-tolerant check used for fields found by name in the foreign-key scan; any of the
        /// three CHAR38 variants counts.
        /// </summary>
        private bool IsChar38DataType(KfxField oKfxField)
        {
            return oKfxField != null &&
                   (oKfxField.DataType == KfxDataType.KfxFIELD_CHAR38 ||
                    oKfxField.DataType == KfxDataType.KfxFIELD_CHAR38I ||
                    oKfxField.DataType == KfxDataType.KfxFIELD_CHAR38L);
        }
        #endregion
    }
}
