/*
 * Inserts right 8 into Rights and links it to profile key 1 in Relationships. Both inserts share
 * one try block, so if the first fails the second is skipped, and the exception goes to
 * ExceptionLogger.WriteLog without being rethrown.
 */
using System;
using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance.Version10_1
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
                string strSql = "INSERT INTO Rights(RightID, Name, Description) VALUES(8, 'Recognition Profile Editing Right', 'Can select recognition profile at run time when creating batch')";
                ((IKdoDatabase)Database).Execute(strSql, false);

                // RightTablePrimaryKey is given as the text '8', matching RightID 8 inserted
                // above.
                strSql = "INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) VALUES(1, 1, '8')";
                ((IKdoDatabase)Database).Execute(strSql, false);
            }
            catch (Exception ex)
            {
                ExceptionLogger eLogger = new ExceptionLogger();
                eLogger.WriteLog(ex);
            }
        }
    }
}
