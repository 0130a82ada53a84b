/*
 * Implements the Oracle side of the Dorvolin connection layer over a provider connection from
 * DataProviderLoader: Open takes a database lock, builds and opens a fresh provider connection,
 * rejects servers whose V$Version banner fails the version test and makes the session compare
 * case-insensitively. SQL text from callers is rewritten before it runs: dbo.func prefixes are
 * dropped, text with semicolons is wrapped in a BEGIN ... END block, and semicolons are stripped
 * where a plain statement must not carry them. Parameters are bound through AddCommand, and output
 * values are copied back into the caller's list afterwards. FormatStoredProcedure produces the
 * same calls as anonymous PL/SQL text, and ExecuteCachedItem replays transaction-cache items
 * through the same execute methods. Close always swaps in a new, unopened provider connection.
 */
using System;
using System.Data;
using System.Text.RegularExpressions;
using System.Text;

namespace Galtarix.ObroVia.Dbms.Oracle
{
	//---------------------------------------------------------------------------
	internal class Connection : DorvolinConnection, IDorvolinConnectionMethods
	{
		/// <summary>
		/// Returned by BatchDelimiter and handed to the transaction cache as its statement
		/// separator.
		/// </summary>
		private const string cm_strBatchDelimiter = ";";

		/// <summary>
		/// The string last given to the two-argument constructor or the ConnectionString setter;
		/// the one-argument constructor leaves it null. Open rebuilds the provider connection from
		/// this field, not from the provider object.
		/// </summary>
		private string m_strConnectionString;
		/// <summary>
		/// Filled lazily by the Version getter; zero means the server has not been asked yet.
		/// </summary>
		private Galtarix.IObroVia.DorvolinVersionEnum m_eVersion;
        /// <summary>
        /// Set by LockDatabase inside Open and released by Close, by a failed Open or by Dispose;
        /// null while no lock is held.
        /// </summary>
        private DatabaseLocker m_oDatabaseLocker;
		/// <summary>
		/// Makes a second Dispose call do nothing.
		/// </summary>
		private bool m_bAlreadyDisposed;
		/// <summary>
		/// Seconds applied to every command built by GetDbCommand; both constructors overwrite this
		/// default.
		/// </summary>
		private int m_nCommandTimeout = 30;
		//=======================================================
		public Connection(int nCommandTimeout)
		{			
			// Creates an unopened provider connection without a connection string;
			// m_strConnectionString stays null until the ConnectionString setter is used.
			CreateConnection();
			m_nCommandTimeout = nCommandTimeout;
		}
	//=======================================================
		public Connection(string strConnectionString, int nCommandTimeout)
		{
    			// The string goes both onto the provider connection and into the field, because
    			// Open and SetConnectionString read the field.
    			CreateConnection(strConnectionString);
			m_strConnectionString = strConnectionString;
			m_nCommandTimeout = nCommandTimeout;
		}
	//=======================================================
		public override string ConnectionString
		{
			get
			{
				return m_strConnectionString;
			}
			set
			{
				// Setting the string closes and reopens an open connection; see
				// SetConnectionString.
				SetConnectionString(value);
			}
		}
	//=======================================================
		public override Galtarix.IObroVia.IDorvolinSQLFormatterHelper FormatterHelper
		{
			get
			{
				return new FormatterHelper();
			}
		}
	//=======================================================
		public override string BatchDelimiter
		{
			get
			{
				return cm_strBatchDelimiter;
			}
		}
	//=======================================================
		public override IDorvolinConnectionMethods ConnectionMethods
		{
			get
			{
				// This object implements IDorvolinConnectionMethods itself, so the transaction
				// cache built in TransactionCache calls back into this same instance.
				return this;
			}
		}
	//=======================================================
		public override bool SupportsJoins
		{
			get
			{
				return true;
			}
		}
	//=======================================================
		public override string Name
		{
			get
			{
				return m_oConnection.Database;
			}
		}
	//=======================================================
		public override Galtarix.IObroVia.DorvolinVersionEnum Version
		{
			get
			{
				// The first read queries the server; GetOracleVersion opens and closes the
				// connection around the query when it is closed on entry.
				if (m_eVersion == 0)
					m_eVersion = GetOracleVersion();
				return m_eVersion;
			}
		}
	//=======================================================
		public override Galtarix.IObroVia.DorvolinEditionEnum Edition
		{
			get
			{
				return Galtarix.IObroVia.DorvolinEditionEnum.dorvolinEditionOracle;
			}
		}
	//=======================================================
  		public override Galtarix.IObroVia.DorvolinConnectionTypeEnum ConnectionType
		{
			get
			{
				return Galtarix.IObroVia.DorvolinConnectionTypeEnum.dorvolinConnectionTypeOracle;
			}
		}
	//=======================================================
		public override void PutBlob(string strFilename, string strTable, string strParentIDField, int nParentID, string strIDField, int nID, string strBlobField)
		{
            //Oracle needs its own version since Oracle can't handle a file name with a nonexistant
            // file as a parameter (which is actually allowed for varchar data in our table adapter)
            //http://support.microsoft.com/kb/265102

            IDbCommand cmd = m_oConnection.CreateCommand();
            cmd.Connection = m_oConnection;
            // Table and field names and both ids are formatted straight into the SQL text; only
            // the file name travels as the bound :blob parameter, typed as a string.
            cmd.CommandText = String.Format("UPDATE {0} SET {1} = :blob WHERE {2} = {3} AND {4} = {5}",
                strTable,
                strBlobField,
                strParentIDField,nParentID,
                strIDField,nID
                );
            IDbDataParameter parm = DataProvider.CreateParameter();
            parm.ParameterName = "blob";
            parm.Value = strFilename;
            parm.DbType = DbType.String;
            cmd.Parameters.Add(parm);

            // The command is handed to TransactionCache.ExecuteCommand rather than executed here
            // directly.
            TransactionCache.ExecuteCommand(cmd);
		}
	//=======================================================
		public override void Init(string strDbPath, bool bExclusive, bool bReadOnly, string strPwd)
		{
		}
	//=======================================================
		public override void Open()
		{
			try
			{
				// Only a Closed connection is opened; any other state is left as it is.
				if (m_oConnection.State == ConnectionState.Closed)
				{
                    // The lock is taken before the provider connection opens, and the catch below
                    // releases it again if any later step fails.
                    LockDatabase();
                    // Each open starts from a new provider connection built from the stored
                    // string.
                    CreateConnection(ConnectionString);
					m_oConnection.Open();
					// Must follow m_oConnection.Open because the check queries V$Version on this
					// connection; a failed check is caught below and re-raised as a connection
					// error.
					CheckOracleVersion();	
					// Session settings belong to one session, so they are applied again on every
					// open.
					ApplyOracleSettings();							
					TransactionCache.OnOpen();
				}
			}
			catch(Exception e)
			{
				// Cleanup on any failure: release the lock and close a half-opened connection
				// before raising a connection error that wraps the cause.
				if (m_oDatabaseLocker != null)
				{
					m_oDatabaseLocker.Dispose();
					m_oDatabaseLocker = null;
				}
				if (m_oConnection.State != ConnectionState.Closed)
					m_oConnection.Close();
				OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinConnection, e);
			}
		}
	//=======================================================
		public override void Create()
		{
			// Creating a database is not offered for Oracle; every call raises.
			ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinServerMethodUnavailable);
		}	
	//=======================================================
		public override void Close()
		{
			try
			{
				// The lock is released only after the provider connection has been closed.
				if (m_oConnection.State != ConnectionState.Closed)
				{
					m_oConnection.Close();
				}
            	if (m_oDatabaseLocker != null)
            	{
                	m_oDatabaseLocker.Dispose();
                	m_oDatabaseLocker = null;
            	}
			
			}
			catch(Exception e)
			{
				// Errors from closing go to RaiseIfNotNetworkIOError rather than Raise.
				OracleException.RaiseIfNotNetworkIOError(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinConnection, e);
			}
			finally
			{
                // Runs even when closing failed: replaces the provider connection with a new,
                // unopened one carrying the same connection string, which IsOpen and the next Open
                // then see.
                CreateConnection(m_oConnection.ConnectionString);
			}
		}
	//=======================================================
		public override bool IsOpen()
		{
			// Only the Open state counts; Connecting, Executing, Fetching and Broken all report
			// false.
			return m_oConnection.State == ConnectionState.Open;
		}
	//=======================================================
		public override void ChangePassword(string strUserID, string strOld, string strNew)
		{			
			ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinServerMethodUnavailable);			
		}
	//=======================================================
		public override bool SupportsBlobs()
		{
			return false;
		}
	//=======================================================
		public override string[] Check()
		{
			ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinServerMethodUnavailable);
			// Reached only if Raise returns without throwing.
			return null;
		}
	//=======================================================
		public override void Repair()
		{
			ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinServerMethodUnavailable);
		}
	//=======================================================
		public override void Compact()
		{
			ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinServerMethodUnavailable);
		}
	//=======================================================
		public override void DeleteDatabase()
		{
			ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinServerMethodUnavailable);
		}
	//=======================================================
		public override void SetConnection(object oConnection)
		{
			// An externally created connection object is never accepted; every call raises an
			// invalid-argument error.
			ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinInvalidArgument);
		}
	//=======================================================
		public int ConnectionExecute(string strSQL, bool bWantReturn)
		{
			// Opens on demand, so text replayed by ExecuteCachedItem runs even on a closed
			// connection.
			if (!IsOpen())
				Open();

            // Trimming happens before the prefix and suffix checks in the rewriting steps below,
            // which rely on StartsWith and EndsWith.
            strSQL = strSQL.Replace("dbo.func", "func").Trim();
            // Any semicolon turns the text into a PL/SQL block: 'DELETE FROM a; DELETE FROM b'
            // becomes 'BEGIN DELETE FROM a; DELETE FROM b; END;', which AdjustSemicolons later
            // leaves alone because it starts with BEGIN.
            strSQL = WrapSqlText(strSQL);
            // For CREATE INDEX, VIEW, TABLE and SEQUENCE every semicolon is then removed;
            // ExecuteNonQuery drops one trailing semicolon from other plain statements.
            strSQL = RemoveSemicolonFromCreate(strSQL);
            return ExecuteNonQuery(strSQL);
		}
	//=======================================================
		public int ConnectionExecuteStoredProcedure(string strStatement, Galtarix.IObroVia.IDorvolinParameterList oParameterList, bool bWantReturn)
		{
			// The connection must already be open; unlike ConnectionExecute, nothing here opens
			// it.
			IDbCommand oCommand = null;
			int nResult = 0;
			try
			{
                // Text starting with INSERT, SELECT, UPDATE, DELETE or BEGIN plus a space runs as
                // SQL text; anything else is sent as a stored procedure name.
                CommandType enType = GetCommandType(strStatement);
                if (enType == CommandType.Text)
                {
                    // Procedure names go to the provider unchanged; only SQL text can be wrapped
                    // into a block.
                    strStatement = WrapSqlText(strStatement);
                }
				oCommand = GetDbCommand(strStatement, enType);
				// No result-set parameter is appended, since no reader is returned here.
				AddCommand(ref oCommand, oParameterList, false);
				nResult = oCommand.ExecuteNonQuery();
                // Output and InputOutput values are copied back into oParameterList only after the
                // command has run.
                RetrieveOutputValues(oCommand, oParameterList, 0);	
			}
            catch (Exception e)
            {
                // If Raise returns, the method returns 0.
                OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinExecuteStoredProcedure, e, oCommand); 
            }
			return nResult;
		}
        /// <summary>
        /// Scans the parameters from last to first and returns true at the first one whose
        /// SqlFormatter text is longer than 2000 characters; an empty list gives false.
        /// </summary>
        public override bool IsTooBigForCache(Galtarix.IObroVia.IDorvolinParameterList oParameterList)
        {
            int nThisParameter = oParameterList.Count;
            while (--nThisParameter >= 0)
            {
                Galtarix.IObroVia.IDorvolinParameter oParameter = oParameterList[nThisParameter];
                if (SqlFormatter.Format(oParameter.DataType, oParameter.Value).Length > 2000)
                {
                    return true;
                }
            }
            return false;
        }
	//=======================================================
		public Galtarix.IObroVia.IDorvolinDataReader ConnectionGetDataReader(string strSQL)
		{			
			IDbCommand oCommand = null;
			IDataReader oReader = null;
            // No BEGIN ... END wrapping and no open-on-demand here: only the dbo.func rewrite,
            // trailing-semicolon handling and NUL splicing from AdjustSemicolons apply.
            string strAdjustedSQL = AdjustSemicolons(strSQL.Replace("dbo.func","func"));
			try
			{
				oCommand = GetDbCommand(strAdjustedSQL, CommandType.Text);
				oReader = oCommand.ExecuteReader();
				// The provider reader stays open inside the returned wrapper; callers close it
				// through CloseReader, as HasDatabase does.
				return new DorvolinDataReader(oReader);
			}
			catch(Exception e)
			{			
				if (oReader != null)	
					oReader.Close();

				OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinGetDataReader, e, oCommand); 
				// Rethrows the original exception only if Raise returns without throwing.
				throw;
			}
		}
	//=======================================================
		public Galtarix.IObroVia.IDorvolinDataReader ConnectionGetDataReaderFromStoredProcedure(string strName, Galtarix.IObroVia.IDorvolinParameterList oParameterList)
		{	
			IDbCommand oCommand = null;
			IDataReader oReader = null;
			try
			{				
				oCommand = GetDbCommand(strName, GetCommandType(strName));
				// Only a stored procedure call gets the provider's result-set parameter, appended
				// after the caller's parameters; SQL text gets none.
				AddCommand(ref oCommand, oParameterList, oCommand.CommandType == CommandType.StoredProcedure);		
				oReader = oCommand.ExecuteReader();			
				// No list entry is skipped, because the result-set parameter is not in the list.
				RetrieveOutputValues(oCommand, oParameterList, 0);			
				return new DorvolinDataReader(oReader);
			}
			catch(Exception e)
			{					
				if (oReader != null)	
					oReader.Close();
				OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinGetDataReaderFromStoredProcedure, e, oCommand); 
			}
			// Reached only if Raise returns; callers then get null.
			return null;
		}
        /// <summary>
        /// Case-insensitive prefix test under the current culture; the keyword must be followed by
        /// a space, so 'SELECT' followed by a newline, or any leading whitespace, counts as a
        /// procedure name.
        /// </summary>
        private bool NameIsSqlStatement(string strName)
        {
            return strName.StartsWith("INSERT ", true, null)
                || strName.StartsWith("SELECT ", true, null)
                || strName.StartsWith("UPDATE ", true, null)
                || strName.StartsWith("DELETE ", true, null)
                || strName.StartsWith("BEGIN ", true, null);
        }
        private CommandType GetCommandType(string strName)
        {
            return NameIsSqlStatement(strName) ? CommandType.Text : CommandType.StoredProcedure;
        }

        /// <summary>
        /// DDL starting with upper-case CREATE, ALTER or DROP is returned untouched; other text
        /// with a semicolon anywhere, even inside a string literal, becomes a block. 'UPDATE t SET
        /// a = 1;' gives 'BEGIN UPDATE t SET a = 1; END;', while 'UPDATE t SET a = 1' comes back as
        /// is.
        /// </summary>
        private string WrapSqlText(string strSQL)
        {
            string strTemp = strSQL;
            if (!strTemp.StartsWith("CREATE") &&
                !strTemp.StartsWith("ALTER") &&
                !strTemp.StartsWith("DROP"))
            {
                if (strTemp.Contains(";"))
                {
                    strTemp = "BEGIN " + strTemp;
                    // A semicolon is added only when the last statement lacks one, so the block
                    // never ends in ';;'.
                    if (!strTemp.TrimEnd(null).EndsWith(";"))
                    {
                        strTemp += ";";
                    }
                    strTemp += " END;";
                }
            }
            return strTemp;
        }
	//=======================================================
        public string FormatStoredProcedure(string strName, Galtarix.IObroVia.IDorvolinParameterList oParameterList, bool bAsReader)
        {
            // Builds an anonymous PL/SQL block as text: input values are inlined as SqlFormatter
            // literals, while Output and InputOutput parameters become declared variables passed
            // by name. Example: procedure P with input integer 5 and an Output VarChar x of length
            // 10, as reader, gives 'DECLARE resultSet SYS_REFCURSOR; x
            // VARCHAR2(10);BEGIN\nP(5,x,resultSet);CLOSE resultSet;END;\n', if SqlFormatter writes
            // the integer as 5.
            StringBuilder strValue = new StringBuilder();
            bool bIsSqlStatement = NameIsSqlStatement(strName);
            // A DECLARE section is needed for the cursor, for any output variable, or for the bind
            // variables of a SQL statement.
            bool bNeedsDeclareBlock = bAsReader || oParameterList.HasOutParameter || bIsSqlStatement;
            if (bNeedsDeclareBlock)
                strValue.Append("DECLARE ");
            if (bAsReader)
                strValue.Append("resultSet SYS_REFCURSOR; ");
            // For a SQL statement every parameter is declared with its value, and ':v' names are
            // also rewritten inside strName.
            if (oParameterList.HasOutParameter || bIsSqlStatement)
                strValue.Append(FormatParameterDeclarations(oParameterList, bIsSqlStatement, ref strName));
            strValue.Append("BEGIN\n");
            // A SQL statement used as a reader opens the cursor over itself, as in 'OPEN resultSet
            // FOR SELECT ...'.
            if (bIsSqlStatement && bAsReader)
                strValue.Append("OPEN resultSet FOR ");
            strValue.Append(strName);
            // Only procedure calls get an argument list; SQL statement text is used as written,
            // with its rewritten variable names.
            if (!bIsSqlStatement)
            {
                strValue.Append("(");
                strValue.Append(FormatParameterList(oParameterList));
                if (bAsReader)
                {
                    // The comma is needed only when arguments come before the cursor; with an
                    // empty list the call reads 'P(resultSet)'.
                    if (oParameterList != null && oParameterList.Count > 0)
                        strValue.Append(",");
                    strValue.Append("resultSet");
                }
                strValue.Append(")");
                if (bAsReader)
                {
                    strValue.Append(";CLOSE resultSet");
                }
            }
            strValue.Append(";END;\n");
            return strValue.ToString();
        }
    //=============================================
        private string FormatParameterDeclarations(Galtarix.IObroVia.IDorvolinParameterList oParameterList, bool bBindVariables, ref string strName)
        {
            // Emits 'name TYPE;' for each declared parameter, adding ' := literal' when
            // initialised. In bind mode every parameter is declared and initialised; otherwise
            // only Output (no initialiser) and InputOutput (initialised) parameters are. Example:
            // Integer ':vId' with value 7 in bind mode is renamed 'vId' in strName and on the
            // parameter object itself, then emitted as 'vId NUMBER := 7;' if SqlFormatter writes 7
            // as is.
            StringBuilder strValue = new StringBuilder();
            int cParms = oParameterList.Count;
            for (int thisParm = 0; thisParm < cParms; ++thisParm)
            {
                Galtarix.IObroVia.IDorvolinParameter oParameter = oParameterList[thisParm];
                if (bBindVariables ||
                    oParameter.Direction == DorvolinParameterDirection.dorvolinParameterDirectionInputOutput ||
                    oParameter.Direction == DorvolinParameterDirection.dorvolinParameterDirectionOutput)
                {
                    if (oParameter.Name.StartsWith(":v"))
                    {
                        // Use the reformatted name as the parameter variable

                        string strNewname = oParameter.Name.Substring(1);
                        // Change all occurances of the original parameter name
                        strName = strName.Replace(oParameter.Name, strNewname);
                        // Writing the new name back onto the parameter makes FormatParameterList
                        // pass 'vId', matching the declaration.
                        oParameter.Name = strNewname;
                    }
                    strValue.AppendFormat("{0} {1}", oParameter.Name, FormatParameterType(oParameter));
                    if (bBindVariables ||
                        oParameter.Direction == DorvolinParameterDirection.dorvolinParameterDirectionInputOutput)
                    {
                        string strParmValue = SqlFormatter.Format(oParameter.DataType, oParameter.Value);
                        strValue.AppendFormat(" := {0}", strParmValue);
                    }
                    strValue.Append(";");
                }
            }
            return strValue.ToString();
        }
    //=============================================
        private string FormatParameterType(Galtarix.IObroVia.IDorvolinParameter oParameter)
        {
            // Maps a Dorvolin data type to the PL/SQL type used in declarations. NVARCHAR2 and
            // VARCHAR2 take Length as given; the CHAR group falls back to 38 when Length is not
            // positive, the width AddCommand gives Char, Binary and GUID parameters. Types not
            // listed return an empty string, so the declaration then carries no type.
            switch(oParameter.DataType)
            {
                case ObroViaDataTypeEnum.dorvolinDataTypeInteger:
                case ObroViaDataTypeEnum.dorvolinDataTypeBit:
                case ObroViaDataTypeEnum.dorvolinDataTypeByte:
                case ObroViaDataTypeEnum.dorvolinDataTypeDecimal:
                case ObroViaDataTypeEnum.dorvolinDataTypeLongInteger:
                case ObroViaDataTypeEnum.dorvolinDataTypeShort:
                case ObroViaDataTypeEnum.dorvolinDataTypeOID:
                case ObroViaDataTypeEnum.dorvolinDataTypeError:
                case ObroViaDataTypeEnum.dorvolinDataTypeLongBinary:
                case ObroViaDataTypeEnum.dorvolinDataTypeNumeric:
                case ObroViaDataTypeEnum.dorvolinDataTypeVarNumeric:
                            return "NUMBER";

                case ObroViaDataTypeEnum.dorvolinDataTypeNChar:
                case ObroViaDataTypeEnum.dorvolinDataTypeNVarChar:
                        return String.Format("NVARCHAR2({0})", oParameter.Length);

                case ObroViaDataTypeEnum.dorvolinDataTypeVarChar:
                        return String.Format("VARCHAR2({0})", oParameter.Length);

                case ObroViaDataTypeEnum.dorvolinDataTypeChar:
                case ObroViaDataTypeEnum.dorvolinDataTypeUniqueIdentifier:
                case ObroViaDataTypeEnum.dorvolinDataTypeGUID:
                case ObroViaDataTypeEnum.dorvolinDataTypeBinary:
                            return String.Format("CHAR({0})", (oParameter.Length > 0) ? oParameter.Length : 38);

                case ObroViaDataTypeEnum.dorvolinDataTypeDateTime:
                        return "date";

                case ObroViaDataTypeEnum.dorvolinDataTypeMedium:
                case ObroViaDataTypeEnum.dorvolinDataTypeText:
                case ObroViaDataTypeEnum.dorvolinDataTypeImage:
                case ObroViaDataTypeEnum.dorvolinDataTypeMemo:
                        return "NCLOB";
              
                case ObroViaDataTypeEnum.dorvolinDataTypeSingle:
                        return "BINARY_FLOAT";

                case ObroViaDataTypeEnum.dorvolinDataTypeBLOb:
                        return "BLOB";
                
                case ObroViaDataTypeEnum.dorvolinDataTypeDouble:
                        return "BINARY_DOUBLE";
               	default:
                		return "";
            }
        }
	//=======================================================
		private string FormatParameterList(Galtarix.IObroVia.IDorvolinParameterList oParameterList)
		{
			// Comma-joined call arguments: Output and InputOutput parameters appear by name, so
			// they must be declared in the block, and every other parameter appears as a
			// SqlFormatter literal. An empty list gives an empty string.
			string strDelimiter = "";
			Galtarix.IObroVia.IDorvolinParameter oParameter = null;
            StringBuilder strValue = new StringBuilder();
            int cParms = oParameterList.Count;
            for (int thisParm = 0; thisParm < cParms; ++thisParm)
			{
				oParameter = oParameterList[thisParm];
                strValue.Append(strDelimiter);
                string strParmValue;
				if (oParameter.Direction == DorvolinParameterDirection.dorvolinParameterDirectionInputOutput ||
					oParameter.Direction == DorvolinParameterDirection.dorvolinParameterDirectionOutput)
				{					
					strParmValue = oParameter.Name;
				}
				else
				{
					strParmValue = SqlFormatter.Format(oParameter.DataType, oParameter.Value);
				}
                strValue.Append(strParmValue);
				strDelimiter = ",";
			}
            return strValue.ToString();
		}
	//=======================================================
		public string FormatFunction(string strName, Galtarix.IObroVia.IDorvolinParameterList oParameterList)
		{
			// Functions cannot be formatted for Oracle; the empty return is reached only if Raise
			// returns.
			ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinFunctionNotImplemented);
			return "";
	    }
	//=======================================================
		public override void ConnectionBeginTransaction()
		{
			try
			{
				// The base call runs unchanged; a failure is re-raised with the begin-transaction
				// error code, and the rethrow ends the method even if Raise returns.
				base.ConnectionBeginTransaction();
			}
			catch(Exception e)
			{		
				OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinBeginTransaction, e);
				throw;
			}
		}
	//=======================================================
		public override void ConnectionCommitTransaction()
		{
			try
			{
				// Same pattern as begin, with the commit error code.
				base.ConnectionCommitTransaction();
			}
			catch(Exception e)
			{		
				OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinCommitTransaction, e);
				throw;
			}
		}
	//=======================================================
		public override void ConnectionRollbackTransaction()
		{
			try
			{
				// Same pattern as begin, with the rollback error code.
				base.ConnectionRollbackTransaction();
			}
			catch(Exception e)
			{		
				OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinRollbackTransaction, e);
				throw;
			}
		}
	//========================================================
		internal bool HasDatabase(string strDatabaseName)
		{
			bool bHasTable = false;
			// The query goes to DUAL rather than to any named database or table; the result is
			// true when the reader returns a row.
			string strSQL  = "SELECT * FROM DUAL";
			Galtarix.IObroVia.IDorvolinDataReader oReader = GetDataReader(strSQL);

            bHasTable = !oReader.IsEOF();

			oReader.CloseReader();

			return bHasTable;
		}
	//========================================================
		internal string OpenReTryOldPWDs()
		{
			// First try the pwd in the connection string, ignore what is returned here.
			try
			{
				Open();
			}
			catch
			{
				// Now try the non-admin pwd's
                try
                {
                    // Returns the candidate password that opened the connection; if every
                    // candidate fails, the last failure is raised as a connection error.
                    return ReTryOldPWDs();
                }
                catch (Exception e)
                {
                    OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinConnection, e);
                }
			}
			// Null means the password already in the connection string worked.
			return null;
		}
	//========================================================
		internal void CreateInternal(Galtarix.IObroVia.IDorvolinConfig oConfig)
		{
			ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinServerMethodUnavailable);
		}
	//========================================================
		private void SetConnectionString(string strConnectionString)
		{
			// Closing first means the new string lands on the fresh provider connection that Close
			// creates.
			bool bIsOpen = IsOpen();
			if (bIsOpen)
				Close();

			m_strConnectionString = strConnectionString;
			m_oConnection.ConnectionString = m_strConnectionString;

			// Reopening takes a new lock and reruns the version check and session settings.
			if (bIsOpen)
				Open();
		}
	//========================================================
		private string ReTryOldPWDs()
		{
			// Candidates are tried in order; the final empty entry makes RebuildConnectionString
			// remove the Password part instead of setting one.
			string[] astrOldPWDs	 = new string[] {	"<old-password-1>",
													"<old-password-2>",
													"<old-password-3>",
													""
											   };
			System.Exception oLastException = null;
			// Each attempt replaces m_strConnectionString, so every later candidate is built from
			// a string that already holds the previous candidate, found again by its 'Password='
			// part.
			for (int cPwd = 0; cPwd < astrOldPWDs.Length; ++cPwd)
			{
				try
				{
					// SetConnectionString changes the live connection; Open then takes the lock
					// and applies session setup. The last string tried stays set after
					// failure.
					SetConnectionString(RebuildConnectionString(m_strConnectionString, astrOldPWDs[cPwd]));
					Open();
					return astrOldPWDs[cPwd];
				}
				catch (Exception e)
				{
					oLastException = e;
				}
			}
			// If every attempt failed and the connection is not open, the last failure is
			// rethrown; otherwise null is returned.
			if (!IsOpen())
				throw oLastException;

			return null;
		}
	//=======================================================
		private string RebuildConnectionString(string strConnectionString, string strPwd)
		{
			// Splits on ';' and takes the first part starting exactly with 'Password='
			// (case-sensitive, no leading space). 'Data Source=S;User Id=U;Password=a;' with 'b'
			// gives 'Data Source=S;User Id=U;Password=b;', and with an empty password 'Data
			// Source=S;User Id=U;;'. Without a Password part, a non-empty password is appended
			// after ';Password=' and an empty one yields null.
			string strOldPwd = "";
			
			string[] astrParts = strConnectionString.Split(new char[] {';'});

			string strNewConnectionString = null;
			for (int cPart = 0; cPart < astrParts.Length; ++cPart)
			{
				if (astrParts[cPart].StartsWith("Password="))
				{
					strOldPwd = astrParts[cPart];
					break;
				}
			}
			if (strOldPwd.Length > 0)
			{
				// String.Replace swaps every occurrence of the old 'Password=...' text in the
				// whole string, not only the matched part.
				if (strPwd != null && strPwd.Length > 0)
					strNewConnectionString = strConnectionString.Replace(strOldPwd, "Password="+strPwd);
				else
					strNewConnectionString = strConnectionString.Replace(strOldPwd, "");
			}
			else if (strPwd != null && strPwd.Length > 0)
			strNewConnectionString = strConnectionString + ";Password=" + strPwd;

			return strNewConnectionString;
		}
	//========================================================
		private Galtarix.IObroVia.DorvolinVersionEnum GetOracleVersion()
		{
			// Reads the first column of the first V$Version row and reports Oracle10Plus when it
			// holds two adjacent digits, the first 1 to 9, such as '10' or '19'. Text with only
			// single digits, a null value or an empty view stays Unknown.
			Galtarix.IObroVia.DorvolinVersionEnum eVersion = Galtarix.IObroVia.DorvolinVersionEnum.dorvolinVersionUnknown;

			bool bIsAlreadyOpen = IsOpen();
			if (!bIsAlreadyOpen)
				Open();

			string strVersion = "";
			Galtarix.IObroVia.IDorvolinDataReader oReader = GetDataReader("SELECT * FROM V$Version");
			if (!oReader.IsEOF())
				strVersion = (string)oReader.GetFieldValue(0);
			oReader.CloseReader();
			
			if (!bIsAlreadyOpen)
				Close();

			if (strVersion != null && Regex.IsMatch(strVersion, @"[1-9][0-9]"))
				eVersion = Galtarix.IObroVia.DorvolinVersionEnum.dorvolinVersionOracle10Plus;

			return eVersion;
		}

		/// <summary>
		/// Applies AdjustSemicolonsLow, then splices each NUL character out as "' || CHR(0) || N'",
		/// which closes the current quoted literal, concatenates a NUL and reopens an N-prefixed
		/// literal: N'a&lt;NUL&gt;b' becomes N'a' || CHR(0) || N'b'. The result is valid SQL only
		/// when each NUL sits inside a quoted literal.
		/// </summary>
		private string AdjustSemicolons(string strIn)
		{
            string strAdjusted = AdjustSemicolonsLow(strIn);
            if (strAdjusted.IndexOf((char)0) >= 0)
            {
                // NULs first move to the lowest character from U+0001 upward that the text does
                // not contain; that single character is then replaced by the splice text.
                char cNewNul = '\u0001';
                while (strAdjusted.IndexOf(cNewNul) >= 0)
                    ++cNewNul;
                strAdjusted = strAdjusted.Replace((char)0, cNewNul).Replace("" + cNewNul, "' || CHR(0) || N'");
            }
            return strAdjusted;
        }
	//=======================================================
		private string AdjustSemicolonsLow(string strIn)
		{
			// Text starting with upper-case CREATE or BEGIN is returned untouched, not even
			// trimmed, so PL/SQL blocks and CREATE OR REPLACE bodies keep their closing semicolon;
			// CREATE VIEW, CREATE UNIQUE and CREATE INDEX are excepted. Everything else is trimmed
			// and loses one trailing semicolon: 'SELECT 1 FROM DUAL; ' becomes 'SELECT 1 FROM
			// DUAL', and 'a;;' becomes 'a;'.
			if (strIn.StartsWith("CREATE") || strIn.StartsWith("BEGIN"))
			{
				if (!strIn.StartsWith("CREATE VIEW") && !strIn.StartsWith("CREATE UNIQUE") && !strIn.StartsWith("CREATE INDEX"))
					return strIn;
			}

			string strOut = strIn.Trim();

			if (!strOut.EndsWith(";"))
				return strOut;

			return strOut.Substring(0, strOut.Length-1);
		}
    //============================================================
        protected int ExecuteNonQuery(string strSQL)
        {
            // ConnectionExecute and ApplyOracleSettings run their text through here; errors are
            // raised with this connection and the failed command, and 0 is returned only if Raise
            // returns.
            string strCommandText = AdjustSemicolons(strSQL);
            int nResult = 0;
            IDbCommand oCommand = null;
            try
            {
                oCommand = GetDbCommand(strCommandText, CommandType.Text);
                nResult = oCommand.ExecuteNonQuery();
            }
            catch (Exception e)
            {
                OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinDatabase, e, this, oCommand);
            }
            return nResult;
        }

        //========================================================
		protected IDbCommand GetDbCommand(string strCommandText, CommandType eCommandType)
		{
			IDbCommand oCommand			= m_oConnection.CreateCommand();
			oCommand.CommandText		= strCommandText;
			oCommand.CommandType		= eCommandType;
			// CommandTimeout is measured in seconds.
			oCommand.CommandTimeout		= m_nCommandTimeout;
			// Attaching the inherited Transaction puts the command inside any transaction open on
			// this connection.
			oCommand.Transaction		= Transaction;
			return oCommand;
		}

        //========================================================

		protected void ApplyOracleSettings()
		{		
            // With NLS_COMP set to LINGUISTIC, comparisons follow NLS_SORT, and BINARY_CI makes
            // comparisons and sorting case-insensitive for this session only.
            ExecuteNonQuery("ALTER SESSION SET NLS_COMP = LINGUISTIC");
			ExecuteNonQuery("ALTER SESSION SET NLS_SORT = BINARY_CI");
		}
	//=======================================================
		protected override ISchemaGetter SchemaGetter
		{
			get
			{
				ISchemaGetter oSchemaGetter = new SchemaGetter(this);
				return oSchemaGetter;
			}
		}
	//=======================================================
		protected override string VerifyDatabaseIsEmptyQuery
		{
			get
			{
				// Counts the user's tables other than DATABASELOCK, so a schema holding only that
				// table counts as empty.
				return "SELECT COUNT(*) FROM USER_TABLES " +
						"\tWHERE Table_Name <> 'DATABASELOCK'";
			}
		}
	//=======================================================
		protected IOracleDataProvider DataProvider
		{
			get
			{
				// The provider is fetched from DataProviderLoader on every access; null raises the
				// no-client-connectivity error at once.
				IOracleDataProvider oDataProvider = (IOracleDataProvider)DataProviderLoader.OracleDataProvider;
				if (oDataProvider == null)
					ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinNoOracleClientConnectivityComponents);
				return oDataProvider;
			}
		}
    //==============================   =========================
		protected void CreateConnection()
		{
			// Replaces the current provider connection object with a new, unopened one.
			Connection = DataProvider.CreateConnection();
		}
    //============================================================
    	protected void CreateConnection(string strConnectionString)
		{
			CreateConnection();
			// This overload carries a connection string across the swap; Open and Close rely on
			// it.
			m_oConnection.ConnectionString = strConnectionString;
		}
    //============================================================
		protected void AddCommand(ref IDbCommand oCommand, Galtarix.IObroVia.IDorvolinParameterList oParameterList, bool bExtra)
		{
			// Converts each Dorvolin parameter to a provider parameter and adds it to oCommand; a
			// null or empty list adds none. When bExtra is true, the provider's result-set
			// parameter is appended after all of them, so it always comes last.
			IDbDataParameter oParameter;
			if (oParameterList != null && oParameterList.Count > 0)
			{
				Galtarix.IObroVia.IDorvolinParameter oDorvolinParameter = null;
				
				for (int cParm = 0; cParm < oParameterList.Count; ++cParm)
				{
					bool bKeep				= true;
					oDorvolinParameter = oParameterList[cParm];

					// A DateTime value of '0' becomes DBNull on the caller's parameter itself.
					// 'SYSDATE', in any case, is not bound at all: every occurrence of the
					// parameter name in the command text is replaced, so '... = :vWhen' becomes
					// '... = SYSDATE'.
					if (oDorvolinParameter.DataType == ObroViaDataTypeEnum.dorvolinDataTypeDateTime && oDorvolinParameter.Value != null)
					{
						if (oDorvolinParameter.Value.ToString() == "0")
						{
							oDorvolinParameter.Value = DBNull.Value;
						}
						else if (oDorvolinParameter.Value.ToString().ToUpper() == "SYSDATE")
						{
							bKeep = false;
							oCommand.CommandText = oCommand.CommandText.Replace(oDorvolinParameter.Name, "SYSDATE");
						}
					}

					// The provider parameter is still built for a dropped SYSDATE entry; bKeep
					// alone decides whether it is added.
					oParameter = DataProvider.CreateParameter(oDorvolinParameter);

					// ':v' names lose their colon, giving the same 'vName' form that
					// FormatParameterDeclarations uses.
					if (oParameter.ParameterName.StartsWith(":v"))
						oParameter.ParameterName = oParameter.ParameterName.Substring(1);

					// A positive Length becomes the Size; otherwise Char, Binary and GUID
					// parameters fall back to 38.
					if (oDorvolinParameter.Length > 0)
					{
						oParameter.Size = oDorvolinParameter.Length;
					}
                    else if (oDorvolinParameter.DataType == ObroViaDataTypeEnum.dorvolinDataTypeChar ||
                            oDorvolinParameter.DataType == ObroViaDataTypeEnum.dorvolinDataTypeBinary ||
                            oDorvolinParameter.DataType == ObroViaDataTypeEnum.dorvolinDataTypeGUID)
					{
						oParameter.Size = 38;	// There has to be some size.
					}
					// Directions not listed, including plain input, map to Input.
					switch(oDorvolinParameter.Direction)
					{
						case DorvolinParameterDirection.dorvolinParameterDirectionInputOutput:
							oParameter.Direction = ParameterDirection.InputOutput;
							break;
						case DorvolinParameterDirection.dorvolinParameterDirectionOutput:
							oParameter.Direction = ParameterDirection.Output;
							break;
						case DorvolinParameterDirection.dorvolinParameterDirectionReturnValue:
							oParameter.Direction = ParameterDirection.ReturnValue;
							break;
						default:
							oParameter.Direction = ParameterDirection.Input;
							break;
					}
					if (bKeep)
						oCommand.Parameters.Add(oParameter);
				}
			}
			if (bExtra)
			{
				oParameter = DataProvider.CreateResultSetParameter();
				oCommand.Parameters.Add(oParameter);
			}
		}
	//=======================================================
		private void RetrieveOutputValues(IDbCommand oCommand, Galtarix.IObroVia.IDorvolinParameterList oParameterList, int iIgnore)
		{
			// Copies values back for Output and InputOutput entries among the first Count minus
			// iIgnore entries. Each provider parameter is looked up by the Dorvolin name, and the
			// provider converts its value first. ReturnValue entries are not copied back, and both
			// callers pass 0.
			if (oParameterList != null && oParameterList.Count > 0)
			{
                Galtarix.IObroVia.IDorvolinParameter oDorvolinParameter = null;

                for (int cParm = 0; cParm < oParameterList.Count - iIgnore; ++cParm)
				{
					oDorvolinParameter = oParameterList[cParm];
					if (oDorvolinParameter.Direction == DorvolinParameterDirection.dorvolinParameterDirectionOutput ||
						oDorvolinParameter.Direction == DorvolinParameterDirection.dorvolinParameterDirectionInputOutput)
					{
						IDbDataParameter oParameter = (IDbDataParameter)oCommand.Parameters[oDorvolinParameter.Name];
						DataProvider.FormatParameterValue(oParameter);
						oDorvolinParameter.Value = oParameter.Value;						
					}
				}
			}
		}
        //============================================================
        protected void LockDatabase()
        {
            // Uses the stored connection string and the inherited Exclusive flag; the locker is
            // kept so that Close or a failed Open can release it.
            m_oDatabaseLocker = new DatabaseLocker(ConnectionString);
            m_oDatabaseLocker.Lock(Exclusive);
        }
        //========================================================
		protected void CheckOracleVersion()
		{
			// Reading Version here runs the V$Version query; a server that fails the version test
			// is rejected with a wrong-database-type error.
			if (Version == Galtarix.IObroVia.DorvolinVersionEnum.dorvolinVersionUnknown)
				ObroViaException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinConnectedToWrongDatabaseType);
		}
	//=======================================================
		protected override void Dispose(bool bIsDisposing)
		{
			// The provider connection and the lock are released only on an explicit dispose;
			// base.Dispose runs even if releasing them throws.
			if (!m_bAlreadyDisposed)
			{
				try
				{
					if (bIsDisposing)
					{
						if(m_oConnection != null)
                            m_oConnection.Dispose();

                        if (m_oDatabaseLocker != null)
                            m_oDatabaseLocker.Dispose();
					}
				}
				finally
				{
					base.Dispose(bIsDisposing);
				}
				m_bAlreadyDisposed = true;
			}
		}
	//=======================================================
		public string FormatDataReader(string strSql)
		{			
			return String.Empty;
		}
		//=======================================================

        public void ExecuteCachedItem(TransactionCacheItem oItem)
        {
            IDbCommand oCommand = null;
            try
            {
                // Text items go through ConnectionExecute, so they are opened on demand and
                // rewritten like direct calls; stored procedure items are rebound from their
                // parameter list; TableDirect items run their prepared Command as is. Any other
                // command type does nothing.
                switch (oItem.CommandType)
                {
                    case CommandType.Text:
                        ConnectionExecute(oItem.Text,false);
                        break;

                    case CommandType.StoredProcedure:
                        ConnectionExecuteStoredProcedure(oItem.Text, oItem.ParameterList, false);
                        break;

                    case CommandType.TableDirect:
                        oItem.Command.ExecuteNonQuery();
                        break;

                }
            }
            catch (Exception e)
            {
                OracleException.Raise(Galtarix.IObroVia.ObroViaErrorEnum.obroViaErrorDorvolinExecuteCachedItem, e, this, oCommand);
            }
        }
        /// <summary>
        /// For text starting with upper-case CREATE INDEX, CREATE VIEW, CREATE TABLE or CREATE
        /// SEQUENCE, removes every semicolon, including any inside string literals; other text is
        /// returned unchanged.
        /// </summary>
        private string RemoveSemicolonFromCreate(string strSQL)
        {
            string[] arrCreates = new string[] {"CREATE INDEX", "CREATE VIEW", "CREATE TABLE", "CREATE SEQUENCE" };
            string strResult = strSQL;
            foreach (string strCreate in arrCreates)
            {
                if (strSQL.StartsWith(strCreate))
                {
                    strResult = strSQL.Replace(";", "");
                    break;
                }
            }
            return strResult;
        }
        //===========================================================================
        override protected ObroViaMultiTransactionCache TransactionCache
        {
            get
            {
                // Created on first read with this connection as executor and ';' as batch
                // delimiter; the setter hands the value to the base property.
                if (m_oTransactionCache == null)
                {
                    m_oTransactionCache = new OracleTransactionCache(ConnectionMethods, BatchDelimiter);
                }
                return m_oTransactionCache;
            }
            set
            {
                base.TransactionCache = value;
            }
        }
			
    };
};
