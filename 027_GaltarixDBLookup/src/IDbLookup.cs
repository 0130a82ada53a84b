/*
 * Declares what each lookup backend provides: a usable-connection check, builders for table-match
 * and custom commands, execution of a command with a value into a DataTable, and disposal.
 */
#region Using directives.

using System;
using System.Collections.Generic;
using System.Data;

using Galtarix.RENLETEC.Xml;

#endregion

namespace Galtarix.DBLookup
{
    internal interface IDbLookup : IDisposable
    {
        bool IsValid();
        DbLookupCommand GetTableCommand(string strTableOwner, string strTableName, string strTableData, string strMatchColumn, List<DataElement> oColumnElements);
        DbLookupCommand GetCustomCommand(string strTableData, string strCommandText, string strDataType);
        DataTable ExecuteCommand(DbLookupCommand oCommand, object oValue);
    }
}
