/*
 * Converts SQL Server identifier columns held as nvarchar to the type the schema definition gives
 * them, taking down and restoring the keys and indexes that depend on them. Perform inspects
 * column types in INFORMATION_SCHEMA. If BatchQueue.SiteGUID is still nvarchar, DoConversion
 * collects every CHAR38-type column and every dependent constraint across the schema, alters them,
 * and then rewrites three stored procedures. Otherwise, if BatchPage.PageGUID or
 * StatsBatch.BatchGUID is nvarchar, only four named columns and two named indexes are converted.
 * Both paths fill the shared member lists, which AlterColumnsAndReferences and AlterColumns then
 * consume.
 */
using System;
using System.Collections.Generic;
using Galtarix.IKdoLib;
using Galtarix.RENLETEC.Log;
using System.Diagnostics;

namespace Galtarix.DatabaseMaintenance.Version10_2
{
    class MSSQLVarCharToCharUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            // bNeedsUpgrade selects the full conversion; bIsMainDb selects the narrower one, used
            // only when the full one is not chosen.
            bool bNeedsUpgrade = false, bIsMainDb = false;
            // Any error while probing is swallowed, leaving the flags as far as they were set, so
            // with both false nothing is converted.
            try
            {
                KdoRecordset rs = Database.OpenRecordset("SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME='BatchQueue' AND COLUMN_NAME='SiteGUID'");
                if (!rs.EOF)
                {
                    String str = rs.get_FieldValueString(0);
                    bNeedsUpgrade = (String.Compare(str.Trim(), "nvarchar", true) == 0);
                }
                rs.Close();
                rs = Database.OpenRecordset("SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME='BatchPage' AND COLUMN_NAME='PageGUID'");
                if (!rs.EOF)
                {
                    String str = rs.get_FieldValueString(0);
                    bIsMainDb = (String.Compare(str.Trim(), "nvarchar", true) == 0);
                }
                rs.Close();
                // StatsBatch.BatchGUID is checked only when BatchPage.PageGUID did not already
                // show nvarchar.
                if (!bIsMainDb)
                {
                    rs = Database.OpenRecordset("SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME='StatsBatch' AND COLUMN_NAME='BatchGUID'");
                    if (!rs.EOF)
                    {
                        String str = rs.get_FieldValueString(0);
                        bIsMainDb = (String.Compare(str.Trim(), "nvarchar", true) == 0);
                    }
                    rs.Close();
                }
            }
            catch
            {
            }

            if (bNeedsUpgrade)
            {
                DoConversion();
            }
            else if (bIsMainDb)
            {
                // This path fills only the column and index lists; the foreign-key list stays
                // empty, so AlterColumnsAndReferences drops and restores just the two named
                // indexes around the column changes.
                KfxSchema schema = Database.Schema;
                for (int i = 0; i < schema.TableCount; i++)
                {
                    KfxTable table = schema.get_Table(i);
                    for (int k = 0; k < table.FieldCount; k++)
                    {
                        KfxField field = table.get_Field(k);
                        if ((String.Compare(table.Name, "BatchPage", true) == 0 && String.Compare(field.Name, "PageGUID", true) == 0)
                            || (String.Compare(table.Name, "BatchFolder", true) == 0 && String.Compare(field.Name, "FolderGUID", true) == 0)
                            || (String.Compare(table.Name, "StatsBatch", true) == 0 && String.Compare(field.Name, "BatchGUID", true) == 0)
                            || (String.Compare(table.Name, "StatsBatchModule", true) == 0 && String.Compare(field.Name, "BatchGUID", true) == 0)
                            )
                        {
                            m_oGuidColumnList.Add(field);
                        }
                    }
                    if (String.Compare(table.Name, "StatsBatch", true) == 0)
                    {
                        for (int k = 0; k < table.ConstraintCount; k++)
                        {
                            KfxConstraint constr = table.get_Constraint(k);
                            if (String.Compare(constr.Name, "StatsBatchGUIDIndex", true) == 0)
                            {
                                m_oIndexReferenceList.Add(constr);
                            }
                        }
                    }
                    else if (String.Compare(table.Name, "StatsBatchModule", true) == 0)
                    {
                        for (int k = 0; k < table.ConstraintCount; k++)
                        {
                            KfxConstraint constr = table.get_Constraint(k);
                            if (String.Compare(constr.Name, "BatchModuleEndDat1", true) == 0)
                            {
                                m_oIndexReferenceList.Add(constr);
                            }
                        }
                    }
                }
                AlterColumnsAndReferences();
            }
        }

        /// <summary>
        /// The procedures are rewritten even when no identifier column was found.
        /// </summary>
        private void DoConversion()
        {
            BuildListOfColumnsForAlteringAndReferences();
            if (m_oGuidColumnList.Count > 0)
            {
                AlterColumnsAndReferences();
            }
            AlterProcedures();
        }

        private void BuildListOfColumnsForAlteringAndReferences()
        {
            KfxSchema schema = Database.Schema;
            //extract tables list
            for (int i = 0; i < schema.TableCount; i++)
            {
                KfxTable table = schema.get_Table(i);
                for (int j = 0; j < table.FieldCount; j++)
                {
                    KfxField field = table.get_Field(j);
                    // A field counts here whenever its type is one of the CHAR38 identifier types,
                    // so every such column in every table is collected.
                    if (IsGuidField(field))
                    {
                            m_oGuidColumnList.Add(field);
                    }
                }

                // Remains null when the sys.indexes query fails or returns no rows, in which case
                // nothing is recorded for the table.
                List<string> indexes = null;
                try
                {
                    // index_id 0 is a heap entry rather than an index, so it is excluded.
                    string sqlIndex = String.Format("SELECT name FROM sys.indexes WHERE OBJECT_ID('{0}')=object_id AND index_id>0", table.Name);
                    KdoRecordset indMatches = Database.OpenRecordset(sqlIndex);
                    if (indMatches.RowCount > 0)
                    {
                        indexes = new List<string>();
                        indMatches.MoveFirst();
                        while (!indMatches.EOF)
                        {
                            indexes.Add(indMatches.get_FieldValueString(0));
                            indMatches.MoveNext();
                        }
                    }
                }
                catch
                { }

                for (int k = 0; k < table.ConstraintCount; k++)
                {
                    KfxConstraint constr = table.get_Constraint(k);
                    // Plain-index and unknown constraint types are skipped entirely, so they are
                    // neither collected nor removed from the sys.indexes name list.
                    if (constr.Type != KfxConstraintType.kfxIndex && constr.Type != KfxConstraintType.kfxUnknownConstraintType)
                    {
                        if (HasReferenceToGuidColumn(schema, constr))
                        {
                            if (constr.Type == KfxConstraintType.kfxForeignKey || constr.Type == KfxConstraintType.kfxForeignKeyIndex)
                            {
                                m_oFKReferenceList.Add(constr);
                            }
                            else
                            {
                                m_oIndexReferenceList.Add(constr);
                            }
                        }

                        if (indexes != null)
                        {
                            // A foreign key's own index is looked up as its name plus "Index",
                            // e.g. FkBatch becomes FkBatchIndex; any names left afterwards match
                            // no examined schema constraint.
                            string indName = constr.Type == KfxConstraintType.kfxForeignKey ? constr.Name + "Index" : constr.Name;
                            indexes.Remove(indName);
                        }
                    }
                }

                if (indexes != null && indexes.Count > 0)
                {
                    // Recorded only so that AlterColumns can name these indexes in the error log
                    // if a column change fails.
                    m_oCustomIndexesOnTableMap[table.Name] = indexes;
                }

            }
        }

        private void AlterColumnsAndReferences()
        {
            KfxSchema schema = Database.Schema;

            //step Ic - drop foreign key constraints
            string sql = "";
            // Foreign keys come down first and go back last, because a foreign key needs the key
            // it references; SQL Server also rejects a column type change while an index or key
            // still covers the column.
            foreach (KfxConstraint constraint in m_oFKReferenceList)
            {
                // The table is looked up again by name in the current schema before the drop
                // statement is formatted.
                KfxTable rTable = schema.get_Table(constraint.Table.Name);
                sql = Database.Dbms.FormatDropConstraint(rTable, constraint);
                Execute(sql);
            }

            //step Id - drop indexes
            foreach (KfxConstraint constraint in m_oIndexReferenceList)
            {
                KfxTable rTable = schema.get_Table(constraint.Table.Name);
                sql = Database.Dbms.FormatDropConstraint(rTable, constraint);
                Execute(sql);
            }


            //step II - alter Guid columns
            AlterColumns();

            //step III - restore indexes step IIa - restore foreign key references
            foreach (KfxConstraint constraint in m_oIndexReferenceList)
            {
                // Indexes and keys are restored before foreign keys so that the keys the foreign
                // keys reference exist again.
                KfxTable rTable = schema.get_Table(constraint.Table.Name);
                sql = Database.Dbms.FormatAddConstraint(rTable, constraint);
                Execute(sql);
            }
            foreach (KfxConstraint constraint in m_oFKReferenceList)
            {
                KfxTable rTable = schema.get_Table(constraint.Table.Name);
                sql = Database.Dbms.FormatAddConstraint(rTable, constraint);
                Execute(sql);
            }
        }

        private void AlterColumns()
        {
            //alter coluns
            foreach (KfxField field in m_oGuidColumnList)
            {
                //dropped constraints
                try
                {
                    string sql = Database.Dbms.FormatDropConstraintsOnField(field.Table, field);
                    Execute(sql);

                    sql = Database.Dbms.FormatAlterColumn(field.Table, field);
                    Execute(sql);

                    sql = Database.Dbms.FormatAddConstraintsOnField(field.Table, field);
                    Execute(sql);
                }
                catch
                {
                    //try to log something useful and re-throw
                    if (m_oCustomIndexesOnTableMap.Count > 0)
                    {
                        string msg = "";
                        foreach (KeyValuePair<string, List<string>> kvp in m_oCustomIndexesOnTableMap)
                        {
                            foreach (string indName in kvp.Value)
                            {
                                // The message grows until it reaches 4096 characters; after that
                                // "..." is appended once, because the check on the last three
                                // characters blocks repeats.
                                if (msg.Length < 4096)
                                {
                                    msg += kvp.Key + "." + indName + ", ";
                                }
                                else if(msg.Substring(msg.Length - 3).CompareTo("...") != 0)
                                {
                                    msg += "...";
                                }
                            }
                        }
                        if (msg.Length > 0)
                        {
                            CaptureLog oCaptureLog = new CaptureLog();
                            oCaptureLog.SetAppInfo(Process.GetCurrentProcess().ProcessName, String.Empty);
                            msg = "There are custom indexes found: " + msg;
                            oCaptureLog.LogError("MSSQLVarCharToCharUpgrader.AlterColumns", 0, 0, 0, 0, 0, msg, "", "");
                        }
                    }
                    throw;
                }
                
            }
        }

        private void AlterProcedures()
        {
            // Example: the first call yields a procedure on StatsBatchModule that returns up to
            // 2000 rows with BatchModuleID greater than @myID, or from the start when @myID is
            // NULL, ordered by BatchModuleID.
            string sqlTmplt= "ALTER PROCEDURE {0} \n\t@myID CHAR(38) \nAS \n\tSELECT TOP 2000 * \n\t\tFROM {1} \n\t\tWHERE @myID IS NULL OR {2} > @myID \n\t\tORDER BY {2}";
            string sql = "";
            try
            {
                sql = String.Format(sqlTmplt, "prcStatsBatchModuleBuf", "StatsBatchModule", "BatchModuleID");
                Execute(sql);
                sql = String.Format(sqlTmplt, "prcStatsFormTypeBuf", "StatsFormType", "FormTypeEntryID");
                Execute(sql);
                sql = String.Format(sqlTmplt, "prcStatsModuleLaunchBuf", "StatsModuleLaunch", "ModuleLaunchID");
                Execute(sql);
            }
            catch (System.Exception exception)
            {
                // sql still holds the statement that failed, so that statement is what gets
                // logged; later procedures are skipped and the error is not rethrown.
                new ExceptionLogger().WriteLog(exception);

                CaptureLog oCaptureLog = new CaptureLog();
                oCaptureLog.SetAppInfo(Process.GetCurrentProcess().ProcessName, String.Empty);
                oCaptureLog.LogError("MSSQLVarCharToCharUpgrader.AlterProcedures", 0, 0, 0, 0, 0, sql, "", "");
            }
        }

        /// <summary>
        /// Foreign keys are tested on the referenced table's fields, so one that points at an
        /// identifier column counts; other constraints test their own fields first, then their
        /// included fields.
        /// </summary>
        private bool HasReferenceToGuidColumn(KfxSchema oKfxSchm, KfxConstraint oKfxConstraint)
        {
            bool bHasReference = false;
            if (oKfxConstraint.Type == KfxConstraintType.kfxForeignKey || oKfxConstraint.Type == KfxConstraintType.kfxForeignKeyIndex)
            {
                KfxTable rTable = oKfxSchm.get_Table(oKfxConstraint.RefTable);
                for (int i = 0; i < oKfxConstraint.RefFieldCount; i++)
                {
                    string fieldName = oKfxConstraint.get_RefField(i);
                    if (IsGuidField(rTable.get_Field(fieldName)))
                    {
                        bHasReference = true;
                        break;
                    }
                }
            }
            else
            {
                KfxTable rTable = oKfxSchm.get_Table(oKfxConstraint.Table.Name);
                int i = 0;
                for (; i < oKfxConstraint.FieldCount; i++)
                {
                    string fieldName = oKfxConstraint.get_Field(i);
                    if (IsGuidField(rTable.get_Field(fieldName)))
                    {
                        bHasReference = true;
                        break;
                    }
                }
                // i equals FieldCount only when the loop ran to the end without a match, so
                // included fields are checked only in that case.
                if (i == oKfxConstraint.FieldCount)
                {
                    for (int j = 0; j < oKfxConstraint.IncludedFieldCount; j++)
                    {
                        string fieldName = oKfxConstraint.get_IncludedField(j);
                        if (IsGuidField(rTable.get_Field(fieldName)))
                        {
                            bHasReference = true;
                            break;
                        }
                    }
                }
            }
            return bHasReference;
        }
        private bool IsGuidField(KfxField oKfxField)
        {
            // A null field counts as not an identifier column.
            return oKfxField != null && (
                oKfxField.DataType == KfxDataType.KfxFIELD_CHAR38
                || oKfxField.DataType == KfxDataType.KfxFIELD_CHAR38I
                || oKfxField.DataType == KfxDataType.KfxFIELD_CHAR38L
                );
        }

        /// <summary>
        /// Fields and constraints are stored as object and cast back by the foreach loops; Perform
        /// or BuildListOfColumnsForAlteringAndReferences fills them, and AlterColumnsAndReferences
        /// and AlterColumns consume them.
        /// </summary>
        private List<object> m_oGuidColumnList = new List<object>();
        private List<object> m_oFKReferenceList = new List<object>();
        private List<object> m_oIndexReferenceList = new List<object>();
        /// <summary>
        /// Maps a table name to the index names found in sys.indexes that matched no examined
        /// schema constraint; it is read only for the error log in AlterColumns.
        /// </summary>
        private Dictionary<string, List<string>> m_oCustomIndexesOnTableMap = new Dictionary<string, List<string>>();
    }
}
