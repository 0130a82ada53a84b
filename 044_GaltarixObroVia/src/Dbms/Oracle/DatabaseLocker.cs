/*
 * Supplies the Oracle pieces of the shared database lock: the Oracle data provider, the LOCK TABLE
 * statement and the table-existence query. It also recognises duplicate-object and lock-busy
 * errors by their ORA codes in the exception message.
 */
using System;

namespace Galtarix.ObroVia.Dbms.Oracle
{
	internal class DatabaseLocker : Galtarix.ObroVia.DatabaseLocker
    {

        internal DatabaseLocker(string strConnection)
            : base(strConnection)
        {
        }
        internal override IDataProvider DataProvider
        {
			get
			{
				return DataProviderLoader.OracleDataProvider;
			}
		}
        internal override string FormatLockCommand(string strMode)
        {
            // NOWAIT makes a lock already held elsewhere fail at once with ORA-00054 instead of
            // waiting, which IsLockingException then recognises.
            string strFormat = "LOCK TABLE {0} IN {1} MODE NOWAIT";
            string strCommand = String.Format(strFormat, DatabaseLockTableName, strMode);
            return strCommand;
        }
        
        internal override bool IsDuplicateException(Exception oException)
        {
            // for Oracle:  ORA-00955: name is already used by an existing object
            bool bIsDuplicateError = oException.Message.Contains("ORA-00955");
            return bIsDuplicateError;
        }
        
        internal override bool IsLockingException(Exception oException)
        {
			// Locking: ORA-00054: resource busy and acquire with NOWAIT specified
            bool bIsLockingError = oException.Message.Contains("ORA-00054");
            return bIsLockingError;
        }
        internal override string TableExistsFormat
        {
            get
            {
                // The table name is compared exactly, so it must match the case stored in
                // USER_TABLES.
                return "SELECT COUNT(*) FROM USER_TABLES WHERE TABLE_NAME = N'{0}'";
            }
        }
	}
}
