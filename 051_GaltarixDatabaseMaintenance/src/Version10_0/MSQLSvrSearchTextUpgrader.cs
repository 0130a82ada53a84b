/*
 * SQL Server version of the search-text upgrade: it widens the same four columns to nvarchar(254)
 * with ALTER COLUMN. The tables are handled in the same order as in the DB2 and Oracle versions.
 * Each helper flushes the transaction cache after its own statement.
 */
using Galtarix.IKdoLib;
using Galtarix.IKfxDb;

namespace Galtarix.DatabaseMaintenance.Version10_0
{
    class MSQLSvrSearchTextUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            // Modify column length for MS SQL
            DoModifyingAutoDocSepOptTable();
            DoModifyingAutoFormIdZoneTable();
            DoModifyingIndexRegZoneTable();
            DoModifyingDocSepZoneTable();
        }

        private void DoModifyingDocSepZoneTable()
        {
            // SQL Server's ALTER COLUMN takes the full new type right after the column name, with
            // no SET DATA TYPE clause.
            string strSqlUpdate = "ALTER TABLE DocSepZone " +
                                    "ALTER COLUMN SearchText nvarchar(254)";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }

        private void DoModifyingIndexRegZoneTable()
        {
            string strSqlUpdate = "ALTER TABLE IndexRegZone " +
                                    "ALTER COLUMN SearchText nvarchar(254)";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }

        private void DoModifyingAutoFormIdZoneTable()
        {
            string strSqlUpdate = "ALTER TABLE AutoFormIdZone " +
                                    "ALTER COLUMN SearchText nvarchar(254)";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }

        /// <summary>
        /// Only AutoDocSepOpt names its column StdSearchText; the other tables use SearchText.
        /// </summary>
        private void DoModifyingAutoDocSepOptTable()
        {
            string strSqlUpdate = "ALTER TABLE AutoDocSepOpt " +
                                    "ALTER COLUMN StdSearchText nvarchar(254)";
            Database.Execute(strSqlUpdate, false);
            Database.FlushTransactionCache();
        }
    }
}
