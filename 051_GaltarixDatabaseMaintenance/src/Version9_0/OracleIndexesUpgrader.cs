/*
 * For every table in the database's current schema, asks the DBMS layer for case-insensitive index
 * definitions. For each one, it removes any existing constraint or index with that name and then
 * runs the creation SQL. Existence checks query the Oracle dictionary views for the current user.
 */
namespace Galtarix.DatabaseMaintenance.Version9_0 
{
    using Galtarix.IKdoLib;

    internal class OracleIndexesUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            int nTableCount = Schema.TableCount;

            for (int nTableIndex = 0; nTableIndex < nTableCount; nTableIndex++)
            {
                KfxTable oTable = Schema.get_Table(nTableIndex);
                string[] strIndexNames = Database.Dbms.GenerateCaseInsensitiveIndexes(oTable);

                if (strIndexNames != null)
                {
                    // the array contains pairs index name / index SQL command
                    for (int nIndex = 0; nIndex < strIndexNames.Length - 1; nIndex += 2)
                    {
                        string strConstraintName = strIndexNames[nIndex];
                        string strConstraintSql = strIndexNames[nIndex + 1];

                        DropIndexIfExists(oTable.Name, strConstraintName);
                        
                        Execute(strConstraintSql);
                    }
                }
            }
        }

        protected virtual void DropOldIndexes()
        {
        }

        private void DropIndexIfExists(string strTableName, string strIndexName)
        {
            string strIndexDropCommand;

            // A name found as a constraint is dropped with ALTER TABLE, and only otherwise is it
            // looked up as an index, so one name triggers at most one drop.
            if (OracleConstraintExists(strIndexName))
            {
                strIndexDropCommand = string.Format("ALTER TABLE {0} DROP CONSTRAINT {1}", strTableName, strIndexName);

                Database.Execute(strIndexDropCommand, false);
            }
            else if (OracleIndexExists(strIndexName))
            {
                strIndexDropCommand = string.Format("DROP INDEX {0}", strIndexName);

                Database.Execute(strIndexDropCommand, false);
            }

            // Runs whether or not anything was dropped, before the creation SQL executes.
            Database.FlushTransactionCache();
        }

        private bool OracleConstraintExists(string strConstraintName)
        {
            // Both sides are upper-cased, so the match ignores case. USER_CONSTRAINTS lists only
            // objects owned by the connected user.
            string strSql = string.Format("SELECT CONSTRAINT_NAME FROM USER_CONSTRAINTS WHERE UPPER(CONSTRAINT_NAME) = UPPER('{0}')",
                EscapeSqlString(strConstraintName));

            return (Database.OpenRecordset(strSql).EOF == false);
        }

        private bool OracleIndexExists(string strIndexName)
        {
            string strSql = string.Format("SELECT INDEX_NAME FROM USER_INDEXES WHERE UPPER(INDEX_NAME) = UPPER('{0}')",
                EscapeSqlString(strIndexName));

            return (Database.OpenRecordset(strSql).EOF == false);
        }

        private static string EscapeSqlString(string strValue)
        {
            return strValue == null ? null : strValue.Replace("'", "''");
        }

        /// <summary>
        /// Reads the schema from the database object rather than from a schema passed in, unlike
        /// the DB2 upgraders.
        /// </summary>
        private IKfxSchema Schema
        {
            get
            {
                return Database.Schema;
            }
        }
    }
}
