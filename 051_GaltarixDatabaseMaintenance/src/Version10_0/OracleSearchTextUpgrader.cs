/*
 * Oracle version of the search-text widening: the same four columns become nvarchar2(254) through
 * ALTER TABLE ... MODIFY. Perform calls the helpers in a fixed order, and each one flushes the
 * transaction cache after its own statement. If a later table throws, the changes to the earlier
 * tables have already been flushed.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_0
{
    internal class OracleSearchTextUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            // Modify column length for Oracle 
            DoModifyingAutoDocSepOptTable();
            DoModifyingAutoFormIdZoneTable();
            DoModifyingIndexRegZoneTable();
            DoModifyingDocSepZoneTable();
        }

        private void DoModifyingDocSepZoneTable()
        {
            // Oracle puts the column and its new type in parentheses after MODIFY, unlike the
            // ALTER COLUMN form used for DB2 and SQL Server.
            string strSqlUpdate = "ALTER TABLE DocSepZone " +
                                    "MODIFY (SearchText nvarchar2(254))";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }

        private void DoModifyingIndexRegZoneTable()
        {
            string strSqlUpdate = "ALTER TABLE IndexRegZone " +
                                    "MODIFY (SearchText nvarchar2(254))";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }

        private void DoModifyingAutoFormIdZoneTable()
        {
            string strSqlUpdate = "ALTER TABLE AutoFormIdZone " +
                                    "MODIFY (SearchText nvarchar2(254))";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }

        private void DoModifyingAutoDocSepOptTable()
        {
            string strSqlUpdate = "ALTER TABLE AutoDocSepOpt " +
                                    "MODIFY (StdSearchText nvarchar2(254))";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }
    }
}
