/*
 * Runs value lookups against Access database files through OLE DB or against ODBC data sources.
 * The static GetConnectionIdentifier builds the connection string, and the constructor picks the
 * matching provider factory, opens the connection and caches the identifier quote character.
 * GetTableCommand reads the match column's type with an IS NULL query and builds two SELECT texts,
 * one with a positional placeholder and one testing for NULL. ExecuteCommand asks the command for
 * its text given the value, binds a non-null value as the one parameter and loads the rows into a
 * DataTable. All command text is quoted with IdentifierQuote, so the constructor must cache it
 * before any text is built.
 */
#region Using directives.

using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Data.OleDb;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

using Galtarix.RENLETEC.Log;
using Galtarix.RENLETEC.Xml;

#endregion

namespace Galtarix.DBLookup
{
    internal class OdbcDbLookup : IDbLookup, IDisposable
    {
        /// <summary>
        /// Provider factory chosen from the database type; commands and parameters are created from
        /// it so they match the connection's provider.
        /// </summary>
        private readonly DbProviderFactory _dbFactory;
        /// <summary>
        /// Used only to decide whether a failed open is retried.
        /// </summary>
        private readonly DbLookup.KfxDbType _dbType;
        private readonly DbConnection _dbConnection;

        /// <summary>
        /// Builds the connection string from the lookup settings; any type other than Access or
        /// ODBC throws an undefined-connection-type error.
        /// </summary>
        public static string GetConnectionIdentifier(DbLookup.KfxDbType eDbType, string strDataSource, string strWorkgroup, string strUsername, string strPassword)
        {
            switch (eDbType)
            {
                case DbLookup.KfxDbType.KfxDbTypeAccess:
                    string strConnection;
                    // The extension test ignores case, so "Orders.ACCDB" gets the 12.0 provider
                    // while "Orders.mdb" gets the 4.0 one; User ID is written even when the user
                    // name is empty, and a null data source throws here.
                    if (strDataSource.ToLower().EndsWith(".accdb"))
                    {
                        strConnection = $"Provider=Microsoft.ACE.OLEDB.12.0;Data Source={strDataSource};Mode=Read;User ID={strUsername}";
                    }
                    else
                    {
                        strConnection = $"Provider=Microsoft.Jet.OLEDB.4.0;Data Source={strDataSource};Mode=Read;User ID={strUsername}";
                    }
                    // Workgroup file and database password are appended only when non-empty.
                    if (!string.IsNullOrEmpty(strWorkgroup))
                    {
                        strConnection += ";Jet OLEDB:System Database=" + strWorkgroup;
                    }
                    if (!string.IsNullOrEmpty(strPassword))
                    {
                        strConnection += ";Jet OLEDB:Database Password=" + strPassword;
                    }
                    return strConnection;

                case DbLookup.KfxDbType.KfxDbTypeODBC:
                    // The data source is used as a DSN name; uid and pwd are added only when
                    // non-empty, e.g. source "Sales" with user "app" and no password gives
                    // "DSN=Sales;uid=app".
                    strConnection = "DSN=" + strDataSource;
                    if (!string.IsNullOrEmpty(strUsername))
                    {
                        strConnection += ";uid=" + strUsername;
                    }
                    if (!string.IsNullOrEmpty(strPassword))
                    {
                        strConnection += ";pwd=" + strPassword;
                    }
                    return strConnection;

                default:
                    throw new DBLookupException(null, DBLookupException.ErrorsENUM.UndefinedConnectionType);
            }
        }

        internal OdbcDbLookup(DbLookup.KfxDbType eDbType, string strConnection)
        {
            _dbType = eDbType;
            // Only Access uses OLE DB; every other type, including ones GetConnectionIdentifier
            // rejects, gets the ODBC factory.
            switch (eDbType)
            {
                case DbLookup.KfxDbType.KfxDbTypeAccess:
                    _dbFactory = OleDbFactory.Instance;
                    break;

                default:
                    _dbFactory = OdbcFactory.Instance;
                    break;
            }

            _dbConnection = _dbFactory.CreateConnection();
            _dbConnection.ConnectionString = strConnection;

            Exception exInner = null;
            int iRetryCount = 0;
            bool bRetry = false;
            // Only Access failures are retried: the post-increment lets counts 0 through 9 pass,
            // giving up to ten one-second waits and eleven open attempts, while an ODBC failure
            // ends the loop after the first try.
            do
            {
                try
                {
                    bRetry = false;
                    _dbConnection.Open();
                }
                catch (Exception ex)
                {
                    if (DbLookup.KfxDbType.KfxDbTypeAccess == _dbType)
                    {
                        if (10 > iRetryCount++)
                        {
                            Thread.Sleep(1000);
                            bRetry = true;
                        }
                    }
                    // The last failure is kept for wrapping below; if a later Access retry
                    // succeeds it is not used.
                    exInner = ex;
                }
            }
            while (bRetry);

            // Success is judged by the connection state, not by whether an exception was caught.
            if (_dbConnection.State != ConnectionState.Open)
            {
                throw new DBLookupException(exInner);
            }

            // Called for its side effect of caching IdentifierQuote, which every later command
            // text depends on.
            GetIdentifierQuote();
        }

        /// <summary>
        /// Returns the cached quote, computing it while it is null or empty, so an empty result is
        /// recomputed on each call.
        /// </summary>
        internal string GetIdentifierQuote()
        {
            // Retrieve identifier quote used by database and store in IdentifierQuote

            if (String.IsNullOrEmpty(IdentifierQuote))
            {
                IdentifierQuote = string.Empty;

                if (_dbConnection is OdbcConnection && Type.GetType("Mono.Runtime") != null)
                {
                    // Mono's System.Data.Odbc ships without the metadata that GetSchema reads, so the
                    // driver is asked for its quote directly (an empty result leaves identifiers unquoted).
                    IdentifierQuote = new OdbcCommandBuilder().QuoteIdentifier(string.Empty, (OdbcConnection)_dbConnection);
                    // Only the first character of the builder's result is kept, e.g. a
                    // two-character result of double quotes becomes one double quote; an empty
                    // result leaves identifiers unquoted.
                    IdentifierQuote = IdentifierQuote.Length > 0 ? IdentifierQuote.Substring(0, 1) : string.Empty;
                }
                else if (_dbConnection != null)
                {
                    // Reads the first row of the provider's data source information; when its
                    // quoted-identifier pattern is DBNull the quote stays empty and identifiers
                    // are emitted bare.
                    DataTable schema = _dbConnection.GetSchema(DbMetaDataCollectionNames.DataSourceInformation);

                    if (!Convert.IsDBNull(schema.Rows[0][DbMetaDataColumnNames.QuotedIdentifierPattern]))
                    {
                        // The pattern is a regular expression, so it is unescaped and its first
                        // character taken as the quote; a non-null pattern that unescapes to empty
                        // falls back to a double quote below.
                        string strQuotedIdentifierPattern = Regex.Unescape((string)schema.Rows[0][DbMetaDataColumnNames.QuotedIdentifierPattern]);
                        if (!string.IsNullOrEmpty(strQuotedIdentifierPattern))
                        {
                            IdentifierQuote = strQuotedIdentifierPattern.Substring(0, 1);
                        }
                        if (IdentifierQuote.Length == 0)
                        {
                            IdentifierQuote = "\"";
                        }
                    }
                }
            }

            return IdentifierQuote;
        }

        /// <summary>
        /// Null until GetIdentifierQuote runs; empty means identifiers are emitted without quotes.
        /// </summary>
        private string IdentifierQuote { get; set; }

        /// <summary>
        /// Runs the match column's IS NULL query only to read the reader's schema, returning the
        /// DataType entry as text (a type name such as System.Int32) for the first row whose
        /// ColumnName equals the column; no match or no schema gives an empty string.
        /// </summary>
        private string GetColumnDataType(string strTableOwner, string strTableName, string strColumnName)
        {
            // Retrieve database column datatype and translate datatype to .NET type
            // Retrieve the column's datatype from the schema table
            // Create a temporary DbCommand to retrieve the datatype

            DbCommand oCommand = CreateCommand(BuildCommandText(strTableOwner, strTableName, strColumnName, null, true));

            using (DbDataReader dbReader = oCommand.ExecuteReader())
            {
                DataTable tblSchema = dbReader.GetSchemaTable();

                if (tblSchema != null)
                {
                    for (int i = 0; i < tblSchema.Rows.Count; i++)
                    {
                        // The comparison is exact and case-sensitive, so the requested name must
                        // match the name the driver reports.
                        string strRowColumnName = tblSchema.Rows[i].ItemArray[tblSchema.Columns["ColumnName"].Ordinal].ToString();
                        if (strRowColumnName == strColumnName)
                        {
                            return tblSchema.Rows[i].ItemArray[tblSchema.Columns["DataType"].Ordinal].ToString();
                        }
                    }
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// Every command is bound to the one connection opened in the constructor.
        /// </summary>
        private DbCommand CreateCommand(string commandText)
        {
            DbCommand oCommand = _dbFactory.CreateCommand();
            oCommand.Connection = _dbConnection;
            oCommand.CommandText = commandText;
            return oCommand;
        }

        /// <summary>
        /// The cast sits outside the try, so a command of another type throws to the caller;
        /// failures inside are logged and the table is returned as it stands, often empty, so
        /// callers see no rows rather than an exception.
        /// </summary>
        public DataTable ExecuteCommand(DbLookupCommand oCommand, object oValue)
        {
            var odbcDbCommand = (OdbcDbCommand)oCommand;
            var dataTable = new DataTable();

            try
            {
                using (DbCommand odbcCmd = CreateCommand(odbcDbCommand.GetCommandText(oValue)))
                {
                    // A null value binds no parameter; the unnamed parameter otherwise fills the
                    // single positional placeholder of the '= ?' text from BuildCommandText.
                    if (oValue != null)
                    {
                        DbParameter oParam = _dbFactory.CreateParameter();
                        oParam.Value = oValue;
                        odbcCmd.Parameters.Add(oParam);
                    }

                    using (DbDataReader dataReader = odbcCmd.ExecuteReader())
                    {
                        try
                        {
                            var dataSet = new DataSet();
                            // The table is placed in a DataSet with constraints off so Load does
                            // not fail on key or uniqueness conflicts in the result rows.
                            dataSet.Tables.Add(dataTable);
                            dataSet.EnforceConstraints = false;
                            dataTable.Load(dataReader);
                        }
                        catch
                        {
                            // Exceptions arise when trying to load with conflicting values, e.g. when assigning an empty STRING to an INTEGER column
                            dataTable.Clear();
                            // Columns are cleared as well, so the rebuilt table carries only the
                            // columns and types the reader reports.
                            dataTable.Columns.Clear();

                            // The retry builds the columns from the reader's schema and loads
                            // all result rows again from a fresh execution of the command.
                            var schemaTable = dataReader.GetSchemaTable();
                            foreach (DataRowView schemaRow in schemaTable.DefaultView)
                            {
                                var sColumnName = schemaRow["ColumnName"].ToString();
                                // This passes the type that the DataType cell names.
                                var tColumnType = (Type)schemaRow["DataType"];
                                // Each column takes exactly the type the reader's schema reports
                                // for it.
                                dataTable.Columns.Add(sColumnName, tColumnType);
                            }

                            // The first reader is closed before the same command is executed again
                            // on the shared connection.
                            dataReader.Close();
                            using (DbDataReader retryReader = odbcCmd.ExecuteReader())
                            {
                                dataTable.Load(retryReader);
                            }
                        }
                    } // dataReader is disposed here.
                    // Clean up (http://msdn.microsoft.com/en-us/library/ms234705(v=vs.80).aspx)
                }
            }
            catch (Exception ex)
            {
                CaptureLog clog = new CaptureLog();
                // Logs the method name and exception details with zeroed numeric fields; the
                // exception is not rethrown.
                clog.LogError(MethodInfo.GetCurrentMethod().Name, 0, 0, 0, 0, 0, ex.Source, ex.Message, ex.StackTrace);
            }

            return dataTable;
        }

        public DbLookupCommand GetTableCommand(string strTableOwner, string strTableName, string strTableData, string strMatchColumn, List<DataElement> oColumnElements)
        {
            // The match column's type name, the '= ?' text and the IS NULL text are all handed to
            // OdbcDbCommand together.
            string strDataType = GetColumnDataType(strTableOwner, strTableName, strMatchColumn);
            string strText0 = BuildCommandText(strTableOwner, strTableName, strMatchColumn, oColumnElements, false);
            string strText1 = BuildCommandText(strTableOwner, strTableName, strMatchColumn, oColumnElements, true);

            return new OdbcDbCommand(strDataType, strText0, strText1);
        }

        public DbLookupCommand GetCustomCommand(string strTableData, string strCommandText, string strDataType)
        {
            // Custom SQL fills both text slots, so the same text is used with or without a value,
            // and the data type comes from the caller rather than the schema.
            return new OdbcDbCommand(strDataType, strCommandText, strCommandText);
        }

        public bool IsValid()
        {
            // Only the connection state is checked; no query is sent.
            return _dbConnection.State == ConnectionState.Open;
        }

        /// <summary>
        /// Close is skipped for a connection already closed; any failure while closing or disposing
        /// is swallowed.
        /// </summary>
        public void Dispose()
        {
            try
            {
                if (_dbConnection != null)
                {
                    if (_dbConnection.State != ConnectionState.Closed)
                    {
                        _dbConnection.Close();
                    }
                    _dbConnection.Dispose();
                }
            }
            catch
            {
                // If the close fails, eat the error
            }
        }

        /// <summary>
        /// Quotes each part separately, e.g. owner dbo and table Orders with a double-quote
        /// character give "dbo"."Orders"; an empty owner gives just "Orders" and a null owner
        /// throws.
        /// </summary>
        private string GetTableName(string strTableOwner, string strTableName)
        {
            strTableName = PutQuotesAroundIdentifier(strTableName);
            if (strTableOwner.Length > 0)
            {
                strTableOwner = PutQuotesAroundIdentifier(strTableOwner);
                strTableName = $"{strTableOwner}.{strTableName}";
            }
            return strTableName;
        }

        private string BuildCommandText(string strTableOwner, string strTableName, string strMatchColumn, IEnumerable<DataElement> columns, bool bNullParameter)
        {
            string strColumns = string.Empty;
            if (columns != null)
            {
                // Columns whose Match attribute is "1" are skipped because the match column is
                // always selected first; each remaining name is quoted and prefixed with a comma,
                // e.g. Name and City give ,"Name","City".
                strColumns = columns.Where(c => c.GetStringAttribute("Match") != "1")
                                    .Select(c => PutQuotesAroundIdentifier(c.GetStringAttribute("Name")))
                                    .Aggregate(new StringBuilder(), (sb, n) => sb.Append(",").Append(n), sb => sb.ToString());
            }

            // Build DbCommand.CommandText to lookup values by match column/control produces SQL like:
            // SELECT MatchColumn[,Column1,Column2...] FROM TableName WHERE MatchColumn = ?

            strTableName = GetTableName(strTableOwner, strTableName);
            strMatchColumn = PutQuotesAroundIdentifier(strMatchColumn);

            // With match column Id, those columns and table Orders this yields SELECT
            // "Id","Name","City" FROM "Orders" WHERE "Id" = ?, or WHERE "Id" IS NULL when
            // bNullParameter is true.
            return $"SELECT {strMatchColumn}{strColumns} FROM {strTableName} WHERE {strMatchColumn} {(bNullParameter ? "IS NULL" : "= ?")}";
        }

        /// <summary>
        /// With an empty quote the identifier is returned unchanged.
        /// </summary>
        private string PutQuotesAroundIdentifier(string strIdentifier)
        {
            return $"{IdentifierQuote}{strIdentifier}{IdentifierQuote}";
        }
    }
}
