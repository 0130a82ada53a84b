/*
 * Turns exceptions from SQL Server work into MsSqlException, which carries a product error code, a
 * fuller message and the Source and StackTrace of the exception it wraps. Raise is the entry
 * point. It passes ObroViaException through unchanged, maps SqlException numbers to codes with
 * GetObroViaErrorEnum, builds the message from the exception, command and connection, and may log
 * before it throws. RaiseIfNotNetworkIOError does the same mapping first and returns quietly when
 * the result is a network code. All members are static and share no state.
 */
using System;
using System.Data;
using IObroVia = Galtarix.IObroVia;

using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
    /// <summary>
    /// Wraps database failures as ObroViaException so callers see the product's error codes
    /// instead of provider exceptions.
    /// </summary>
    internal class MsSqlException : ObroViaException
    {
        #region Constructor

        /// <summary>
        /// Raise passes in the wrapped exception's Source and StackTrace as strings, because the
        /// new exception object has no stack of its own at that point.
        /// </summary>
        public MsSqlException(IObroVia.ObroViaErrorEnum eError, string strMessage, string strSource, string strStackTrace) : base (eError, strMessage, strSource, strStackTrace)
        {
        }

        #endregion

        #region Public Methods
        
        internal static void Raise(ObroViaErrorEnum eObroViaErrorEnum, Exception oException)
        {
            // With no connection and no command, the message gets only the provider number suffix:
            // no command text and no session list.
            Raise(eObroViaErrorEnum, oException, null, null);
        }

        internal static void Raise(ObroViaErrorEnum eObroViaErrorEnum, Exception oException, IDbCommand oCommand)
        {
            // With a command but no connection, the message includes the command text (and the
            // line number for a SqlException), but the OBROVIA_E_DB_IN_USE session lookup is
            // skipped.
            Raise(eObroViaErrorEnum, oException, null, oCommand);
        }

        /// <summary>
        /// Exceptions already of type ObroViaException are rethrown as they are, so an error
        /// raised deeper in is never wrapped or logged twice.
        /// </summary>
        internal static void Raise(ObroViaErrorEnum eObroViaErrorEnum, Exception oException, IDorvolinConnection oConnection, IDbCommand oCommand)
        {
            if (oException is ObroViaException)
                throw oException;

            // The code is mapped before the message is built because the message depends on it:
            // only OBROVIA_E_DB_IN_USE queries the connection for other sessions.
            ObroViaErrorEnum eError = GetObroViaErrorEnum(oException, eObroViaErrorEnum);
            string strMessage = BuildErrorMessage(eError, oException, oConnection, oCommand);

            // Logging runs after the message is built, so a log entry holds the full text
            // including the command.
            LogDeadlockError(oException, strMessage);

            // Raise never returns normally, because each path through it ends in a throw.
            throw new MsSqlException(eError, strMessage, oException.Source, oException.StackTrace);
        }

        /// <summary>
        /// Swallows only failures that map to OBROVIA_E_NETWORKIOFAILED; every other error is
        /// raised with the caller's default code as the fallback.
        /// </summary>
        internal static void RaiseIfNotNetworkIOError(ObroViaErrorEnum eObroViaErrorEnum, Exception oException)
        {
            // Raise gets the caller's default, not eError, and remaps it to the same result. For
            // example, Number 10054 maps to OBROVIA_E_NETWORKIOFAILED and is swallowed, while 2627
            // goes on to throw OBROVIA_E_OBJECTEXIST. If the default itself is
            // OBROVIA_E_NETWORKIOFAILED, every exception that isn't a SqlException is swallowed as
            // well.
            ObroViaErrorEnum eError = GetObroViaErrorEnum(oException, eObroViaErrorEnum);

            if (eError != ObroViaErrorEnum.OBROVIA_E_NETWORKIOFAILED)
                Raise(eObroViaErrorEnum, oException);
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Only a SqlException's Number is looked at. Any other exception type, and any number not
        /// listed, gets eDefaultError; for example, Number 1222 gives OBROVIA_E_LOCKTIMEOUT.
        /// </summary>
        private static ObroViaErrorEnum GetObroViaErrorEnum(Exception oException, ObroViaErrorEnum eDefaultError)
        {
            ObroViaErrorEnum eError;

            if (oException is System.Data.SqlClient.SqlException)
            {
                System.Data.SqlClient.SqlException ex = (System.Data.SqlClient.SqlException)oException;

                // C# forbids duplicate case labels, so each number maps to exactly one code and
                // the order of the groups has no effect.
                switch (ex.Number)
                {
                    case 2601:
                    case 2627:
                        eError = ObroViaErrorEnum.OBROVIA_E_OBJECTEXIST;
                        break;

                    case 3902:
                    case 3903:
                        eError = ObroViaErrorEnum.OBROVIA_E_TRANNOTSUPPORTED;
                        break;

                    case 1222:
                        eError = ObroViaErrorEnum.OBROVIA_E_LOCKTIMEOUT;
                        break;

                    case 10055:
                    case 10065:
                    case 11011:
                    case 11040:
                    case 547:
                        eError = ObroViaErrorEnum.OBROVIA_E_REFINTCONFLICT;
                        break;

                    // Zero and negative numbers are in this group, so a SqlException with Number
                    // 0, -1 or -2 counts as a network failure and RaiseIfNotNetworkIOError
                    // swallows it.
                    case 53:
                    case 17:
                    case 0:
                    case -1:
                    case -2:
                    case 2:
                    case 11:
                    case 64:
                    case 233:
                    case 6005:
                    case 1326:
                    case 4060:
                    case 601:
                    case 605:
                    case 6002:
                    case 8645:
                    case 1205:
                    case 10054:
                        eError = ObroViaErrorEnum.OBROVIA_E_NETWORKIOFAILED;
                        break;

                    case 18456:
                        eError = ObroViaErrorEnum.OBROVIA_E_DBLOGINFAILED;
                        break;

                    case 226:
                    case 3021:
                        eError = ObroViaErrorEnum.OBROVIA_E_LOCALIOERROR;
                        break;

                    case 3702:
                    case 5070:
                        eError = ObroViaErrorEnum.OBROVIA_E_DB_IN_USE;
                        break;

                    default:
                        eError = eDefaultError;
                        break;
                }
            }
            else
                eError = eDefaultError;

            return eError;
        }

        /// <summary>
        /// Appends the provider number, then the line and command text when a command is given; for
        /// OBROVIA_E_DB_IN_USE with a connection the text is replaced by the session list.
        /// </summary>
        private static string BuildErrorMessage(ObroViaErrorEnum eObroViaErrorEnum, Exception oException, IDorvolinConnection oConnection, IDbCommand oCommand)
        {
            System.Text.StringBuilder sbLockIdentifier;
            IDorvolinDataReader oDataReader;
            string strConnString;
            string strSQL;

            // The provider text gets a suffix such as " (2627) "; for a DorvolinException the
            // Error value is appended instead.
            string strMessage = oException.Message;

            if (oException is System.Data.SqlClient.SqlException)
                strMessage += " (" + ((System.Data.SqlClient.SqlException)oException).Number + ") ";
            else if (oException is Galtarix.RENLETEC.Error.DorvolinException)
                strMessage += " (" + ((Galtarix.RENLETEC.Error.DorvolinException)oException).Error + ") ";

            // A command adds its own lines, e.g. "text (547) \n(Line: 3) \n(DELETE ...)"; the line
            // number is added only for a SqlException.
            if (oCommand != null)
            {
                if (oException is System.Data.SqlClient.SqlException)
                    strMessage += "\n(Line: " + ((System.Data.SqlClient.SqlException)oException).LineNumber + ") ";

                strMessage += "\n(" +  oCommand.CommandText + ")";
            }

            if (oConnection != null)
            {
                // For OBROVIA_E_DB_IN_USE with a connection, everything built above is thrown away
                // and replaced by the session list. If the query returns no rows, the message
                // becomes an empty string.
                if (eObroViaErrorEnum == ObroViaErrorEnum.OBROVIA_E_DB_IN_USE)
                {
                  sbLockIdentifier = new System.Text.StringBuilder();
                  strConnString = oConnection.Name;
                  // Single quotes are doubled so that a name containing ' stays inside the SQL
                  // literal; a null name concatenates as empty text.
                  if (strConnString != null)
                    strConnString = strConnString.Replace("'", "''");
                  // Lists the distinct host and program pairs of other sessions on the database
                  // named by oConnection.Name; @@SPID leaves out the session running this query.
                  strSQL = "SELECT DISTINCT p.hostname, p.program_name FROM master.dbo.sysprocesses p " +
                           "\tJOIN master.dbo.sysdatabases d ON p.dbid=d.dbid " +
                           "WHERE d." + "name='" + strConnString +
                           "' AND p.spid<>@@SPID ORDER BY p.hostname";

                  oDataReader = oConnection.GetDataReader(strSQL);

                  // The two leading line breaks are added only when at least one row exists.
                  if (!oDataReader.IsEOF())
                  {
                    sbLockIdentifier.Append(System.Environment.NewLine);
                    sbLockIdentifier.Append(System.Environment.NewLine);
                  }

                  while (!oDataReader.IsEOF())
                  {
                    // Each line reads "program (host)", because field 1 is program_name and field
                    // 0 is hostname in the SELECT order; both are trimmed.
                    sbLockIdentifier.AppendFormat("{0} ({1})", oDataReader.GetFieldValue(1).ToString().Trim(), oDataReader.GetFieldValue(0).ToString().Trim());
                    sbLockIdentifier.Append(System.Environment.NewLine);
                    oDataReader.MoveNextRow();
                  }

                  oDataReader.CloseReader();

                  strMessage = sbLockIdentifier.ToString();
                }
            }

            return strMessage;
        }

        /// <summary>
        /// Only SqlException number 1205 is logged, and only when the configuration's
        /// LogDeadLockErrors is set. A new config and a new workspace are created on each such
        /// call, and the logged text is the message Raise already built.
        /// </summary>
        private static void LogDeadlockError(Exception oException, string strMessage)
        {
            if (oException is System.Data.SqlClient.SqlException)
            {
                System.Data.SqlClient.SqlException ex = (System.Data.SqlClient.SqlException)oException;
                
                if (ex.Number == 1205)
                {
                    DorvolinConfig oConfig = new DorvolinConfig(DorvolinConfig.ActivationPassword);
                    
                    if (oConfig.LogDeadLockErrors)
                    {
                        DorvolinWorkspace oWorkspace = new DorvolinWorkspace();

                        oWorkspace.LogError(oException.Source, 0, 0, 1205, 0, 0, strMessage, "", "");
                    }
                }
            }
        }

        #endregion
    }
}
