/*
 * Copies UserID into UserProfile for every row of BatchFilter and BatchClassFilter, unless the
 * database is statistics-only. Both updates are flushed together, and an exception from either is
 * logged without being rethrown.
 */
using System;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version11_2
{
    class BatchFilterUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            UpdateBatchFilter();
        }

        // Implement BatchFilter - update the User Profile field of the BatchFilter table
        protected void UpdateBatchFilter()
        {
            try
            {
                if (!Database.IsStatsDatabaseOnly)
                {
                    // There is no WHERE clause, so existing UserProfile values are overwritten in
                    // every row.
                    Database.Execute("UPDATE BatchFilter SET UserProfile=UserID", false);
                    Database.Execute("UPDATE BatchClassFilter SET UserProfile=UserID", false);
                    Database.FlushTransactionCache();
                }
            }
            catch (Exception exObj)
            {
                new ExceptionLogger().WriteLog(exObj);
            }
        }
    }
}
