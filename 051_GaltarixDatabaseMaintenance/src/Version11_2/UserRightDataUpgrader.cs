/*
 * Adds rights 17 and 18 to the Rights table, and for each right added, a Relationships row linking
 * profile key 1 to it. A right is inserted only when a SELECT shows its RightID is absent. The two
 * checks run independently, so an existing right 17 does not stop right 18 from being added.
 * Statistics-only databases are skipped, the cache is flushed only if something was inserted, and
 * exceptions are logged rather than thrown.
 */
using System;
using Galtarix.RENLETEC.Interop;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version11_2
{
    class UserRightDataUpgrader : CustomUpgrader
    {
        protected override void Perform()
        {
            InsertNewRights();
        }

        protected void InsertNewRights()
        {
            try
            {
                if (!Database.IsStatsDatabaseOnly)
                {
                    KdoRecordset rec = null;
                    string strSql = "SELECT * FROM Rights WHERE RightID = 17";
                    bool bInsertData = false;
                    rec = Database.OpenRecordset(strSql);
                    using (new ComDisposer(rec))
                    {
                        // After MoveFirst, EOF being true means the query returned no row, which
                        // is taken to mean the right is missing.
                        rec.MoveFirst();

                        if (rec.EOF == true)
                        {
                            rec.Close();
                            strSql = "INSERT INTO Rights(RightID, Name, Description) VALUES(17, 'Download Images', 'Can download batch images')";
                            Database.Execute(strSql, false);

                            // RightTablePrimaryKey is written as the string '17', while RightID
                            // was inserted as the number 17.
                            strSql = "INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) VALUES(1, 1, '17')";
                            Database.Execute(strSql, false);

                            bInsertData = true;
                        }
                    }

                    // A second run finds both rights and inserts nothing, so bInsertData stays
                    // false and no flush happens.
                    strSql = "SELECT * FROM Rights WHERE RightID = 18";
                    rec = Database.OpenRecordset(strSql);
                    using (new ComDisposer(rec))
                    {
                        rec.MoveFirst();

                        if (rec.EOF == true)
                        {
                            rec.Close();
                            strSql = "INSERT INTO Rights(RightID, Name, Description) " +
                                      "VALUES(18, 'Allow viewing and editing batch filter profiles of other users', " +
                                      "'Can view and edit batch filter profiles of other users')";
                            Database.Execute(strSql, false);

                            strSql = "INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) VALUES(1, 1, '18')";
                            Database.Execute(strSql, false);
                            bInsertData = true;
                        }
                    }
                    // Only flush the database if we have inserted rights
                    if (bInsertData == true)
                    {
                        Database.FlushTransactionCache();
                    }
                }
            }
            catch (Exception exObj)
            {
                new ExceptionLogger().WriteLog(exObj);
            }
        }
    }
}
