/*
 * Replaces Oracle primary keys that carry system-generated SYS_ names with the constraints the
 * schema definition describes, along with the foreign keys that point at them. Perform first
 * probes one table through DoesNeedUpgrade and returns if that table's primary key is not
 * system-named. The first schema pass drops each foreign key whose referenced key has a SYS_ name
 * and queues its re-add. The second pass queues a drop of each SYS_ primary key followed by its
 * re-add, dropping clashing indexes beforehand. The queued statements then run through
 * ExecuteSingleSQL, with primary keys before foreign keys.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;

using Galtarix.RENLETEC.Interop;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_1
{
    class OracleUnnamedConstraintsUpgrader : CustomUpgrader
    {
        /// <summary>
        /// Captures the index name as group 1, e.g. "CREATE INDEX PkIdx ON T(A)" yields PkIdx.
        /// </summary>
        private Regex m_oIndexRegex = new Regex(@"CREATE\s+INDEX\s+(\w+)\s+ON\s+(.*)");

        protected override void Perform()
        {
            if (!DoesNeedUpgrade())
            {
                return;
            }

            using (ComDisposer dbms = new ComDisposer(Database.Dbms))
            using (ComDisposer schema = new ComDisposer(Database.Schema))
            {
                KfxTable table = null;
                KfxConstraint constraint = null;
                // Holds the re-add statements for the dropped foreign keys; it is drained last,
                // once the primary keys they reference exist again.
                Queue<string> primaryKeysQueue = new Queue<string>();
                // Holds, in order, each primary key's drop statement, its re-add statement and any
                // Users index create statement that must follow it.
                Queue<string> invertedQueue = new Queue<string>();

                string tableName = string.Empty;
                for (int tIndex = 0; tIndex <= schema.Value.TableCount - 1; tIndex++)
                {
                    table = schema.Value.get_Table(tIndex);
                    // Each COM object is wrapped so that it is disposed when its using block ends,
                    // once per iteration.
                    using (var compTable = new ComDisposer(table))
                    {
                        tableName = table.Name.ToUpper();

                        for (int i = 0; i < table.ConstraintCount; i++)
                        {
                            constraint = table.get_Constraint(i);
                            using (var compConstr = new ComDisposer(constraint))
                            {
                                if (constraint.Type == KfxConstraintType.kfxForeignKey
                                    || constraint.Type == KfxConstraintType.kfxForeignKeyIndex)
                                {
                                    string consName = constraint.Name;
                                    // Matches a referential constraint whose referenced key has a
                                    // SYS_ name; Oracle will not drop a primary key that foreign
                                    // keys still reference, so these are dropped immediately in
                                    // this pass.
                                    string sql = string.Format("SELECT CONSTRAINT_NAME FROM USER_CONSTRAINTS WHERE TABLE_NAME = '{0}' AND CONSTRAINT_TYPE = 'R' AND CONSTRAINT_NAME = UPPER('{1}') AND R_CONSTRAINT_NAME LIKE 'SYS_%';", tableName, consName);
                                    KdoRecordset recordset = Database.OpenRecordset(sql);
                                    using (var comp = new ComDisposer(recordset))
                                    {
                                        if (!recordset.EOF)
                                        {
                                            string sqlDrop = dbms.Value.FormatDropConstraint(table, constraint);
                                            this.Execute(sqlDrop);
                                            string sqlAdd = dbms.Value.FormatAddConstraint(table, constraint);
                                            primaryKeysQueue.Enqueue(sqlAdd);
                                        }
                                    }
                                }
                            }
                        }
                    }
                    
                }

                bool isUserFieldsUpg = false;
                string userMixedIndex = string.Empty;
                for (int tIndex = 0; tIndex <= schema.Value.TableCount - 1; tIndex++)
                {
                    table = schema.Value.get_Table(tIndex);
                    using (var compTable = new ComDisposer(table))
                    {
                        tableName = table.Name.ToUpper();

                        for (int cIndex = 0; cIndex < table.ConstraintCount; cIndex++)
                        {
                            constraint = table.get_Constraint(cIndex);
                            using (var compConstr = new ComDisposer(constraint))
                            {
                                if (constraint.Type == KfxConstraintType.kfxPrimary)
                                {
                                    // A table has at most one primary key, so the first row, if
                                    // any, is the system-named key to drop.
                                    string sql = string.Format("SELECT CONSTRAINT_NAME FROM USER_CONSTRAINTS WHERE TABLE_NAME = '{0}' AND CONSTRAINT_TYPE = 'P' AND CONSTRAINT_NAME LIKE 'SYS_%';", tableName);
                                    KdoRecordset recordset = Database.OpenRecordset(sql);
                                    using (var comp = new ComDisposer(recordset))
                                    {
                                        if (!recordset.EOF)
                                        {
                                            string sConstrName = recordset.get_FieldValueString(0);
                                            // The drop uses the actual SYS_ name read from the
                                            // dictionary rather than the schema's constraint name.
                                            invertedQueue.Enqueue(string.Format(@"EXECUTE IMMEDIATE 'ALTER TABLE ""{0}"" DROP CONSTRAINT ""{1}""';", tableName, sConstrName));
                                            
                                            sql = dbms.Value.FormatAddConstraint(table, constraint);
                                            // If the add statement creates an index, any existing
                                            // index with that name is dropped now so that the
                                            // queued re-create does not collide with it.
                                            if (m_oIndexRegex.IsMatch(sql))
                                            {
                                                string indexName = m_oIndexRegex.Match(sql).Groups[1].Value;
                                                if (OracleIndexExists(indexName))
                                                {
                                                    this.Execute(string.Format("DROP INDEX {0}", indexName));
                                                }
                                            }

                                            // The Users key UserFieldPrimaryK2 gets extra handling
                                            // at most once: UserIndex1 is dropped here, and its
                                            // create statement is queued right after the key's
                                            // re-add.
                                            if (!isUserFieldsUpg 
                                                && string.Compare("UserFieldPrimaryK2", constraint.Name, true) == 0 
                                                && string.Compare("Users", table.Name, true) == 0)
                                            {
                                                string indexFullUserName = "UserIndex1";
                                                string[] userIndexStrings = Database.Dbms.GenerateCaseInsensitiveIndexes(table);
                                                if (userIndexStrings != null)
                                                {
                                                    // The array is read as name/statement pairs, with
                                                    // the index name at the even position and its
                                                    // statement at the next one; the bound stops before
                                                    // a trailing unpaired entry.
                                                    for (int uiIndex = 0; uiIndex < userIndexStrings.Length - 1; uiIndex += 2)
                                                    {
                                                        if (string.Compare(indexFullUserName, userIndexStrings[uiIndex], true) == 0)
                                                        {
                                                            // The flag is set on a name match even when the
                                                            // index does not exist, so the Users handling is not
                                                            // repeated.
                                                            isUserFieldsUpg = true;
                                                            if (OracleIndexExists(indexFullUserName))
                                                            {
                                                                this.Execute(string.Format("DROP INDEX {0}", indexFullUserName));
                                                                userMixedIndex = userIndexStrings[uiIndex + 1];
                                                                break;
                                                            }
                                                        }

                                                    }
                                                }
                                            }

                                            invertedQueue.Enqueue(sql);
                                            if (!string.IsNullOrEmpty(userMixedIndex))
                                            {
                                                invertedQueue.Enqueue(userMixedIndex);
                                                userMixedIndex = string.Empty;
                                            }
                                        }

                                    }
                                }
                            }
                        }
                    }
                }

                Database.FlushTransactionCache();

                // Primary keys are restored first because the foreign keys re-added below
                // reference them.
                while (invertedQueue.Count > 0)
                {
                    this.ExecuteSingleSQL(invertedQueue.Dequeue());
                }

                while (primaryKeysQueue.Count > 0)
                {
                    this.ExecuteSingleSQL(primaryKeysQueue.Dequeue());
                }
                
            }
        }

        /// <summary>
        /// Uses ACISCBATCHCLASSREPLICATION as the single indicator: a SYS_ primary key there is
        /// taken to mean the whole schema needs the upgrade.
        /// </summary>
        private bool DoesNeedUpgrade()
        {
            bool bNeedUpgrade = false;
            using (ComDisposer rs = new ComDisposer(Database.OpenRecordset("SELECT CONSTRAINT_NAME FROM USER_CONSTRAINTS WHERE TABLE_NAME ='ACISCBATCHCLASSREPLICATION' AND CONSTRAINT_TYPE = 'P' AND CONSTRAINT_NAME LIKE 'SYS_%'")))
            {
                bNeedUpgrade = !rs.Value.EOF;
            }

            return bNeedUpgrade;
        }

        private bool OracleIndexExists(string strIndexName)
        {
            // Compares both sides in upper case so the lookup ignores the case of the stored index
            // name.
            string sql = string.Format("SELECT INDEX_NAME FROM USER_INDEXES WHERE UPPER(INDEX_NAME) = UPPER('{0}')", strIndexName);
            return !Database.OpenRecordset(sql).EOF;
        }

        /// <summary>
        /// Runs the text before the first semicolon, then everything after it as a second
        /// statement; text without a semicolon runs as one statement. Example: "A;B;C" runs "A" and
        /// then "B;C".
        /// </summary>
        protected void ExecuteSingleSQL(string strSql)
        {
            int nSemicolonIndex = strSql.IndexOf(";");
            if (nSemicolonIndex == -1)
            {
                SqlStatement sqlStatement = new SqlStatement(strSql);
                sqlStatement.Execute(Database);
                return;
            }

            SqlStatement sqlStatementBegin = new SqlStatement(strSql.Substring(0, nSemicolonIndex));
            sqlStatementBegin.Execute(Database);

            SqlStatement sqlStatementActual = new SqlStatement(strSql.Substring(nSemicolonIndex + 1));
            sqlStatementActual.Execute(Database);

            return;

        }
    }
}
