/*
 * Rewrites stored credential values and grants rights 9 to 12 to every profile except profile 1.
 * First, each non-empty USERS.USERPWD value is passed through ACConfigUtil.ACUtilExtended2 and the
 * result is written back under the same ProfilePrimaryKey. The keys of all USERS and Groups rows
 * are collected along the way. Next, the non-empty UserName and Password values in ReleaseSetup
 * are rewritten the same way, keyed by RelSetupID. Last, four Relationships rows are inserted for
 * each collected key other than 1. One try block covers the whole sequence, so the first failure
 * stops every step after it.
 */
using Galtarix.ACConfiguration;
using Galtarix.IKdoLib;

using System;
using System.Collections.Generic;

namespace Galtarix.DatabaseMaintenance.Version10_2
{
	/// <summary>
	/// Encrypts password related fields for 1.X to 2.x upgrade.
	/// </summary> 
	internal class UsersUpgrader : CustomUpgrader
	{
		/// <summary>
		/// Perform only delegates to UpgradeUsersGroupsProfiles.
		/// </summary>
		protected override void Perform()
		{
			UpgradeUsersGroupsProfiles();
		}

		//  Method encrypts password related fields for 1.X to 2.x upgrade.
		private void UpgradeUsersGroupsProfiles()
		{
            try
            {
                // get the password fields from USERS and encrypt them with ACUtilExtended2
                string strPswdFromTable, commandString;
                KdoRecordset recSet;
                // A single ACConfigUtil instance converts every value in all three passes.
                ACConfigUtil acUtil = new ACConfigUtil();

                // List of all profileprimarykey from Users and Groups to use for inserting into Relationships
                List<int> lstProfiles = new List<int>();

                // The recordset is walked with EOF and MoveNext, and each table is closed before
                // the next one is opened.
                recSet = Database.OpenTable("USERS");
                while (!recSet.EOF)
                {
                    // Only non-empty passwords are converted, so an empty value stays empty
                    // instead of being replaced with the converted form of an empty string.
                    if (recSet.get_FieldValue("USERPWD").ToString() != "")
                    {
                        strPswdFromTable = recSet.get_FieldValue("USERPWD").ToString();
                        commandString = string.Format("update USERS set USERPWD = '{0}' where ProfilePrimaryKey={1}", acUtil.ACUtilExtended2(strPswdFromTable), recSet.get_FieldValue("ProfilePrimaryKey"));
                        Database.Execute(commandString, false);
                    }
                    // Every user key is collected whether or not the user has a password. The cast
                    // requires ProfilePrimaryKey to hold a boxed int.
                    lstProfiles.Add((int)recSet.get_FieldValue("ProfilePrimaryKey"));
                    recSet.MoveNext();
                }
                recSet.Close();

                // Group keys are collected into the same list. No passwords are changed for
                // groups.
                recSet = Database.OpenTable("Groups");
                while (!recSet.EOF)
                {
                    lstProfiles.Add((int)recSet.get_FieldValue("ProfilePrimaryKey"));
                    recSet.MoveNext();
                }
                recSet.Close();

                Database.FlushTransactionCache();

                // Get the username and password from ReleaseSetup and encrypt them with ACUtilExtended2
                recSet = Database.OpenTable("ReleaseSetup");
                while (!recSet.EOF)
                {
                    // UserName and Password are each checked and rewritten on their own. A row
                    // with only one of them filled gets one UPDATE.
                    if (recSet.get_FieldValue("UserName").ToString() != "")
                    {
                        strPswdFromTable = recSet.get_FieldValue("UserName").ToString();
                        commandString = string.Format("update ReleaseSetup set UserName='{0}' where RelSetupID={1}", acUtil.ACUtilExtended2(strPswdFromTable), recSet.get_FieldValue("RelSetupID"));
                        Database.Execute(commandString, false);
                    }
                    if (recSet.get_FieldValue("Password").ToString() != "")
                    {
                        strPswdFromTable = recSet.get_FieldValue("Password").ToString();
                        commandString = string.Format("update ReleaseSetup set Password='{0}' where RelSetupID={1}", acUtil.ACUtilExtended2(strPswdFromTable), recSet.get_FieldValue("RelSetupID"));
                        Database.Execute(commandString, false);
                    }
                    recSet.MoveNext();
                }
                recSet.Close();

                Database.FlushTransactionCache();

                // Insert new rights into Relationships for all users/groups except admin 
                string strProfiles = "";
                // The list is not de-duplicated. A key that appears in both USERS and Groups gets
                // its four rows inserted once for each time it appears.
                foreach (int i in lstProfiles)
                {
                    if (i != 1)   // admin has all rights
                    {
                        strProfiles = string.Format("INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) Values ({0}, 1, '9')", i.ToString());
                        Database.Execute(strProfiles, false);
                        strProfiles = string.Format("INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) Values ({0}, 1, '10')", i.ToString());
                        Database.Execute(strProfiles, false);
                        strProfiles = string.Format("INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) Values ({0}, 1, '11')", i.ToString());
                        Database.Execute(strProfiles, false);
                        strProfiles = string.Format("INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) Values ({0}, 1, '12')", i.ToString());
                        Database.Execute(strProfiles, false);
                    }
                }
                // This flush commits the Relationships inserts. The earlier flushes committed the
                // USERS and ReleaseSetup updates in separate batches.
                Database.FlushTransactionCache();
            }
			catch (Exception ex)
			{
				ExceptionLogger exceptionLogger = new ExceptionLogger();
				exceptionLogger.WriteLog(ex);
			}
        }
	}
}
