using System;

using Galtarix.ObroVia;

namespace Galtarix.ObroVia.Dbms.IbmDb2
{
	/// <summary>
	/// DB2 specific functionality for the DatabaseLocker class.
	/// </summary>
	internal class DatabaseLocker : Galtarix.ObroVia.DatabaseLocker
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		internal DatabaseLocker(string strConnection)
			: base(strConnection)
		{
		}
		#endregion					

		#region Protected (internal)

		/// <summary>
		/// Create a Database interop object for running sql queries 
		/// </summary>
		internal override IDataProvider DataProvider
		{
			get
			{
				return DataProviderLoader.Db2DataProvider;
			}
		}

		/// <summary>
		/// Create the Lock sql command
		/// </summary>
		/// <param name="strMode"></param>
		/// <returns></returns>
		internal override string FormatLockCommand(string strMode)
		{
			// This string will lock the table as specified
			string strCommand = "SET ISOLATION LEVEL = RR; SET CURRENT LOCK TIMEOUT NOT WAIT; " +
				"LOCK TABLE {0} IN {1} MODE";
			string strLockCommand = String.Format(strCommand, DatabaseLockTableName, strMode);
			return strLockCommand;

}

		/// <summary>
		/// Determine whether the given exception is a duplicate exception
		/// </summary>
		/// <param name="oException"></param>
		/// <returns></returns>
		internal override bool IsDuplicateException(Exception oException)
		{
			// The check is for the DB2 SQLSTATE 42710 (object already exists) appearing in the
			// message text.
			bool bIsDuplicateException = oException.Message.Contains("[42710]");
			return bIsDuplicateException;
		}

		internal override bool IsLockingException(Exception oException)
		{
			// SQLSTATE 40001 marks a deadlock or timeout rollback, which is treated here as a lock
			// already held elsewhere.
			bool bIsLockingException = oException.Message.Contains("[40001]");
			return bIsLockingException;
		}

		/// <summary>
		/// Query to return number of rows for a table with name given as {0}
		/// </summary>
		internal override string TableExistsFormat
		{
			get
			{
				// The table name must be given exactly as it appears in the catalog, because the
				// comparison is case sensitive.
				return "SELECT COUNT(*) FROM SYSCAT.TABLES WHERE TABSCHEMA = CURRENT_SCHEMA AND TABNAME = N'{0}'";
			}

		}
		#endregion
	}
}
