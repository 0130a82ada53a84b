/*
 * Adds rights 13 to 16 to the Rights table and links only right 13 to profiles 1 and 2. It does
 * nothing when the database holds statistics only.
 */
using System;

namespace Galtarix.DatabaseMaintenance.Version11_1
{
	internal class UserRightDataUpgrader : CustomUpgrader
	{
		/// <summary>
		/// Perform only delegates to InsertNewRights.
		/// </summary>
		protected override void Perform()
		{
			InsertNewRights();
		}

		protected void InsertNewRights()
		{
			try
			{
				// A database that holds statistics only has no rights data to extend, so the whole
				// block is skipped there.
				if (!Database.IsStatsDatabaseOnly)
				{
					// All four Rights rows are inserted before any link is added, so the
					// Relationships rows for right 13 refer to an existing right. Rights 14 to 16
					// are added but not linked to any profile here.
					string commandString = "INSERT INTO Rights(RightID, Name, Description) VALUES(13, 'Allow deletion of batches, folders, documents and pages', 'Can delete batches, folders, documents and pages in standard interactive modules')";
					Database.Execute(commandString);

					commandString = "INSERT INTO Rights(RightID, Name, Description) VALUES(14, 'Allow deletion of folders, documents and pages', 'Can delete folders, documents and pages in standard interactive modules')";
					Database.Execute(commandString);

					commandString = "INSERT INTO Rights(RightID, Name, Description) VALUES(15, 'Allow deletion of documents and pages', 'Can delete documents and pages in standard interactive modules')";
					Database.Execute(commandString);

					commandString = "INSERT INTO Rights(RightID, Name, Description) VALUES(16, 'Allow deletion of pages', 'Can delete pages in standard interactive modules')";
					Database.Execute(commandString);

					// Assign right 13 to the Base profile (1) and Administrator profile (2)

					commandString = "INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) VALUES(1, 1, '13')";
					Database.Execute(commandString);
					// Unlike the 10.2 rights, this one is also given to profile 2 directly.
					commandString = "INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) VALUES(2, 1, '13')";
					Database.Execute(commandString);

					// Reached only if every insert succeeded. The first failure skips the
					// remaining inserts and this flush.
					Database.FlushTransactionCache();
				}
			}
			catch (Exception ex)
			{
				ExceptionLogger exceptionLogger = new ExceptionLogger();
				exceptionLogger.WriteLog(ex);
			}
		}
	}
}
