/*
 * Rebuilds indexes on every schema table from the pairs returned by
 * GenerateCaseInsensitiveIndexes. For each pair it removes any existing constraint or index with
 * that name, then runs the create statement. Existence is checked against USER_CONSTRAINTS before
 * USER_INDEXES, and the transaction cache is flushed after each drop attempt, even when nothing
 * was dropped.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_1
{
    class OracleTableIndexesUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            for (int nTableIndex = 0, nTableCount = Schema.TableCount; nTableIndex < nTableCount; nTableIndex++)
            {
                KfxTable oTable = Schema.Table[nTableIndex];

                string[] arrCreateSql = ((IKfxDbms)((IKdoDatabase)Database).Dbms).GenerateCaseInsensitiveIndexes(oTable);

                // The array alternates a name to drop with its create SQL. Stepping by 2 while the
                // index is below Length - 1 skips a trailing unpaired element: length 5 handles
                // 0–1 and 2–3 and ignores 4. A null array means nothing for this table.
                if (arrCreateSql != null)
                {
                    for (int nSqlCommandCount = 0; nSqlCommandCount < arrCreateSql.Length - 1; nSqlCommandCount += 2)
                    {
                        string strIndexNameToDrop = arrCreateSql[nSqlCommandCount];
                        string strIndexCreateSQL = arrCreateSql[nSqlCommandCount + 1];

                        DropIndexIfExists(oTable.Name, strIndexNameToDrop);

                        Execute(strIndexCreateSQL);
                    }
                }
            }
        }

        void DropIndexIfExists(string strTableName, string strIndexName)
        {
            string strSql;

            // A name found as a constraint is dropped through ALTER TABLE and the index lookup is
            // skipped; DROP INDEX is tried only otherwise.
            if (OracleConstraintExists(strIndexName))
            {
                strSql = string.Format("ALTER TABLE {0} DROP CONSTRAINT {1}",
                    strTableName, strIndexName);
                ((IKdoDatabase)Database).Execute(strSql, false);
            }
            else if (OracleIndexExists(strIndexName))
            {
                strSql = string.Format("DROP INDEX {0}", strIndexName);
                ((IKdoDatabase)Database).Execute(strSql, false);
            }
            ((IKdoDatabase)Database).FlushTransactionCache();
        }

        bool OracleConstraintExists(string strConstraintName)
        {
            // Compares upper-cased names, so the generated name's casing does not matter. Single
            // quotes are doubled and null becomes an empty string, so the literal stays well
            // formed.
            string strSql = string.Format("SELECT CONSTRAINT_NAME FROM USER_CONSTRAINTS WHERE UPPER(CONSTRAINT_NAME) = UPPER('{0}')",
                (strConstraintName ?? string.Empty).Replace("'", "''"));
            IKdoRecordset iRs = ((IKdoDatabase)Database).OpenRecordset(strSql);
            return !iRs.EOF;
        }

        bool OracleIndexExists(string strIndexName)
        {
            string strSql = string.Format("SELECT INDEX_NAME FROM USER_INDEXES WHERE UPPER(INDEX_NAME) = UPPER('{0}')",
                (strIndexName ?? string.Empty).Replace("'", "''"));
            IKdoRecordset iRs = ((IKdoDatabase)Database).OpenRecordset(strSql);
            return !iRs.EOF;
        }

        IKfxSchema Schema
        {
            get
            {
                return ((IKdoDatabase)Database).Schema;
            }
        }
    }
}
