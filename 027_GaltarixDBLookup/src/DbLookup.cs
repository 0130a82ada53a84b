#region Using directives.

using System;
using System.Collections.Generic;
using System.Data;

using Galtarix.RENLETEC.Xml;

#endregion

namespace Galtarix.DBLookup
{
    /// <summary>
    /// Looks values up in a database table, by custom SQL, or in a SharePoint list. The connection
    /// opens in the constructor and stays open until Dispose; commands made by one DbLookup run
    /// only on it.
    /// </summary>
    public class DbLookup : IDisposable
    {
        public enum KfxDbType
        {
            KfxDbTypeAccess = 0,
            KfxDbTypeODBC = 1,
            KfxDbTypeSharePoint = 2
        }

        private readonly IDbLookup _lookup;

        /// <summary>
        /// For Access the data source is the database file, for ODBC a DSN, for SharePoint the site
        /// URL. Throws DBLookupException when the connection cannot be opened.
        /// </summary>
        public DbLookup(KfxDbType eDbType, string strDataSource, string strWorkgroup, string strUsername, string strPassword)
        {
            switch (eDbType)
            {
                case KfxDbType.KfxDbTypeSharePoint:
                    _lookup = new SharePointLookup(SharePointLookup.GetConnectionIdentifier(strDataSource));
                    break;
                default:
                    _lookup = new OdbcDbLookup(eDbType, OdbcDbLookup.GetConnectionIdentifier(eDbType, strDataSource, strWorkgroup, strUsername, strPassword));
                    break;
            }
        }

        public bool IsValid()
        {
            return _lookup.IsValid();
        }

        /// <summary>
        /// A look-up of the columns in oColumnElements (attribute Name, or InternalName for a
        /// SharePoint list; Match="1" marks the match column) from the rows whose match column
        /// equals the value. Throws DBLookupException when the table or column cannot be read.
        /// </summary>
        public DbLookupCommand GetTableCommand(string strTableOwner, string strTableName, string strTableData, string strMatchColumn, List<DataElement> oColumnElements)
        {
            try
            {
                return _lookup.GetTableCommand(strTableOwner, strTableName, strTableData, strMatchColumn, oColumnElements);
            }
            catch (DBLookupException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new DBLookupException(ex, DBLookupException.ErrorsENUM.TableCommandFailed);
            }
        }

        /// <summary>
        /// A look-up by the given SQL, whose "?" takes the value.
        /// </summary>
        public DbLookupCommand GetCustomCommand(string strTableData, string strCommandText, string strDataType)
        {
            return _lookup.GetCustomCommand(strTableData, strCommandText, strDataType);
        }

        /// <summary>
        /// The rows that match oValue.
        /// </summary>
        public DataTable ExecuteCommand(DbLookupCommand oCommand, object oValue)
        {
            return _lookup.ExecuteCommand(oCommand, oValue);
        }

        public void Dispose()
        {
            _lookup.Dispose();
        }
    }
}
