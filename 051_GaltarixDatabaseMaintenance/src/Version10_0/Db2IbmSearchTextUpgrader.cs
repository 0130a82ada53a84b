/*
 * Widens the search-text columns of four zone and option tables to VARGRAPHIC(254), using the DB2
 * form ALTER COLUMN ... SET DATA TYPE. Perform runs one ALTER per table in a fixed order. Each
 * helper flushes the transaction cache right after its own statement, not once at the end.
 */
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_0
{
    class Db2IbmSearchTextUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            // Modify column length for DB2/IBM
            DoModifyingAutoDocSepOptTable();
            DoModifyingAutoFormIdZoneTable();
            DoModifyingIndexRegZoneTable();
            DoModifyingDocSepZoneTable();
        }

        /// <summary>
        /// DocSepZone, IndexRegZone and AutoFormIdZone use the same statement shape; only the table
        /// name changes.
        /// </summary>
        private void DoModifyingDocSepZoneTable()
        {
            string strSqlUpdate = "ALTER TABLE DocSepZone " +
                                    "ALTER COLUMN SearchText " +
                                    "SET DATA TYPE VARGRAPHIC(254);";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }

        private void DoModifyingIndexRegZoneTable()
        {
            string strSqlUpdate = "ALTER TABLE IndexRegZone " +
                                    "ALTER COLUMN SearchText " +
                                    "SET DATA TYPE VARGRAPHIC(254);";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }

        private void DoModifyingAutoFormIdZoneTable()
        {
            string strSqlUpdate = "ALTER TABLE AutoFormIdZone " +
                                    "ALTER COLUMN SearchText " +
                                    "SET DATA TYPE VARGRAPHIC(254);";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }

        /// <summary>
        /// AutoDocSepOpt differs from the other three tables: its column is StdSearchText, not
        /// SearchText.
        /// </summary>
        private void DoModifyingAutoDocSepOptTable()
        {
            string strSqlUpdate = "ALTER TABLE AutoDocSepOpt " +
                                    "ALTER COLUMN StdSearchText " +
                                    "SET DATA TYPE VARGRAPHIC(254);";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }
    }
}
