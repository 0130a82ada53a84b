/*
 * Adds rights 9 through 12 to the Rights table and links each one to profile 1 through the
 * Relationships table. Every statement runs inside one try block.
 */
using System;

namespace Galtarix.DatabaseMaintenance.Version10_2
{
	/// <summary>
	/// Adds necessary user rights to Rights table.
	/// </summary> 
	internal class UserRightDataUpgrader : CustomUpgrader
	{
		/// <summary>
		/// Perform only delegates to InsertNewRights, where all the work happens.
		/// </summary>
		protected override void Perform()
		{
			InsertNewRights();
		}

		/// <summary>
		/// Each right is inserted before its Relationships row, which points to the right by its
		/// ID. RightTablePrimaryKey is given as a quoted string, while ProfilePrimaryKey and
		/// RightTableType are given as numbers.
		/// </summary>
		protected void InsertNewRights()
		{
			try
			{
                // Insert new rights
                string commandString = "INSERT INTO Rights(RightID, Name, Description) VALUES(9, 'Allow modification of RSA compression settings', 'Can modify RSA compression setting at remote site')";
				
				// Unlike the other upgraders, these Execute calls omit the second argument.
				Database.Execute(commandString);

				// Assign the new rights to the Base profile (1)

				commandString = "INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) VALUES(1, 1, '9')";
				Database.Execute(commandString);

				commandString = "INSERT INTO Rights(RightID, Name, Description) VALUES(10, 'Allow RSA to run interactively', 'Can run RSA interactively')";
				Database.Execute(commandString);

				commandString = "INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) VALUES(1, 1, '10')";
				Database.Execute(commandString);

                commandString = "INSERT INTO Rights(RightID, Name, Description) VALUES(11, 'Allow modification of Scanner Profiles', 'Can modify Scanner Profiles')";
                Database.Execute(commandString);
                commandString = "INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) VALUES(1, 1, '11')";
                Database.Execute(commandString);

                commandString = "INSERT INTO Rights(RightID, Name, Description) VALUES(12, 'Allow Batch Manager to edit batch queue and status', 'Can edit batch queue and status in Batch Manager')";
                Database.Execute(commandString);
                commandString = "INSERT INTO Relationships(ProfilePrimaryKey, RightTableType, RightTablePrimaryKey) VALUES(1, 1, '12')";
                Database.Execute(commandString);

				// The flush is reached only if every insert succeeds. The first failure jumps to
				// the catch block, so later rights and links are not added.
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
