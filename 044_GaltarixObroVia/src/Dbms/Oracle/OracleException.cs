/*
 * Turns provider exceptions into OracleException objects that carry a ObroViaErrorEnum code. Raise
 * is the entry point. An exception that is already a ObroViaException is rethrown as is. Otherwise
 * GetObroViaErrorEnum reads the error number by reflection, or falls back to the message text, and
 * matches ORA codes against groups. BuildErrorMessage then appends the error number and command
 * text, LogDeadlockError may record a SqlException numbered 1205, and the wrapped exception is
 * thrown. Every Raise overload ends in a throw; only RaiseIfNotNetworkIOError can return normally.
 */
using System;
using System.Data;
using System.Reflection;
using Galtarix.RENLETEC.Error;
using Galtarix.IObroVia;
using System.Data.Common;



namespace Galtarix.ObroVia.Dbms.Oracle
{
    /// <summary>
    /// Wraps provider exceptions in the product's own error type so callers see a ObroViaErrorEnum
    /// code instead of a provider-specific exception.
    /// </summary>
    internal class OracleException : ObroViaException
    {
        /// <summary>
        /// The wrapper is built with the provider exception's Source and StackTrace text, so it can
        /// report those details instead of only Raise's own location.
        /// </summary>
        public OracleException(ObroViaErrorEnum eError, string strMessage, string strSource, string strStackTrace) : base(eError, strMessage, strSource, strStackTrace)
        { 
        }
        internal static void Raise(ObroViaErrorEnum eObroViaErrorEnum, Exception oException)
        {
            // With no connection and no command, the message holds only the provider text plus the
            // error number for the two recognised exception types.
            Raise(eObroViaErrorEnum, oException, null, null);
        }
        internal static void Raise(ObroViaErrorEnum eObroViaErrorEnum, Exception oException, IDbCommand oCommand)
        {
            // Passing the command adds its CommandText, and for a SqlException also the line
            // number, to the message.
            Raise(eObroViaErrorEnum, oException, null, oCommand);
        }
        /// <summary>
        /// Suppresses connectivity failures only: the error is thrown unless the Oracle text maps
        /// to ObroViaErrorNetworkAccessFailed, in which case the method returns normally and the
        /// caller continues.
        /// </summary>
        internal static void RaiseIfNotNetworkIOError(ObroViaErrorEnum eObroViaErrorEnum, Exception oException)
        {
            // The original enum is passed to Raise below, not the mapped one. Raise repeats this
            // mapping with the same exception and default, so the code that gets thrown is the one
            // tested here.
            ObroViaErrorEnum eNewObroViaErrorEnum = GetObroViaErrorEnum(oException, eObroViaErrorEnum);
            if (eNewObroViaErrorEnum != ObroViaErrorEnum.ObroViaErrorNetworkAccessFailed)
            {
                Raise(eObroViaErrorEnum, oException);
            }
        }
        internal static void Raise(ObroViaErrorEnum eObroViaErrorEnum, Exception oException, IDorvolinConnection oConnection, IDbCommand oCommand)
        {
            // An already-wrapped exception is rethrown without remapping, message building or
            // logging, so an error caught and raised again keeps its first code and text.
            if (oException is ObroViaException)
            {
                throw oException;
            }

            // The caller's enum is used only when no known code is found in the error text.
            ObroViaErrorEnum eNewObroViaErrorEnum = GetObroViaErrorEnum(oException, eObroViaErrorEnum);

            string strMessage = BuildErrorMessage(eNewObroViaErrorEnum, oException, oConnection, oCommand);

            // Logging runs before the throw and receives exactly the message that the new
            // exception will carry.
            LogDeadlockError(oException, strMessage);
            // Throw the wrapped database exception.
            throw new OracleException(eNewObroViaErrorEnum, strMessage, oException.Source, oException.StackTrace);
        }
        /// <summary>
        /// Branches are tested from top to bottom and the first match wins. The ORA codes are
        /// matched with plain IndexOf, while Errors.OracleConnectionRequestTimeout is matched
        /// ignoring case.
        /// </summary>
        private static ObroViaErrorEnum GetObroViaErrorEnum(Exception oException, ObroViaErrorEnum eDefaultError)
        {
            ObroViaErrorEnum eObroViaErrorEnum;
            string strError;

            // The reflected string holds a single code: error number 60 gives "ORA-00060:", which
            // lands in the timeout group. If the exception has no readable Errors list, the list
            // is empty, or Number is not an int, the reflection throws. The whole Message is then
            // searched instead, where several codes can appear and the earliest matching branch
            // decides.
            try
            {
                strError = ReflectErrorString(oException);
            }
            catch
            {
                // Fall back to the exception message
                strError = oException.Message;
            }

            #region [ ERROR RESULT VALUES ]
            // NOTE: Cannot use SqlErrorConstants as they are also used as result values,
            //		 e.g. batch exists
            if (strError.IndexOf("ORA-00001") >= 0 ||
                strError.IndexOf("ORA-00955") >= 0 ||
                strError.IndexOf("ORA-00957") >= 0 ||
                strError.IndexOf("ORA-01408") >= 0 ||
                strError.IndexOf("ORA-01430") >= 0 ||
                strError.IndexOf("ORA-01433") >= 0 ||
                strError.IndexOf("ORA-01452") >= 0 ||
                strError.IndexOf("ORA-01471") >= 0 ||
                strError.IndexOf("ORA-01700") >= 0 ||
                strError.IndexOf("ORA-01711") >= 0 ||
                strError.IndexOf("ORA-01810") >= 0 ||
                strError.IndexOf("ORA-02011") >= 0)
            {
                //Object already exists
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorObjectExists;
            }
            else if (strError.IndexOf("ORA-01017") >= 0)
            {
                //Logon failure
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorInvalidLogonCredentials;
            }
            #endregion    
            #region [ ERROR TIMEOUT VALUES ]
            else if (strError.IndexOf("ORA-00051") >= 0 ||
                strError.IndexOf("ORA-00054") >= 0 ||
                strError.IndexOf("ORA-00057") >= 0 ||
                strError.IndexOf("ORA-00060") >= 0)
            {
                //Command timeout
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorCommandTimeout;
            }
            #endregion    
            #region [ DATYPE MISMTACH VALUES ]
            else if (strError.IndexOf("ORA-01400") >= 0 ||
                strError.IndexOf("ORA-01401") >= 0 ||
                strError.IndexOf("ORA-01402") >= 0 ||
                strError.IndexOf("ORA-01407") >= 0 ||
                strError.IndexOf("ORA-01438") >= 0 ||
                strError.IndexOf("ORA-02290") >= 0 ||
                strError.IndexOf("ORA-02291") >= 0 ||
                strError.IndexOf("ORA-02292") >= 0 ||
                strError.IndexOf("ORA-02293") >= 0)
            {
                //Data conversion error
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorIncorrectDataType;
            }
            #endregion    
            #region [ CONNECTION FAILURE ]
            else if ((strError.IndexOf("ORA-00018") >= 0) ||
                (strError.IndexOf("ORA-00020") >= 0) ||
                (strError.IndexOf("ORA-00028") >= 0) ||
                (strError.IndexOf("ORA-00107") >= 0) ||
                (strError.IndexOf("ORA-01013") >= 0) ||
                (strError.IndexOf("ORA-01014") >= 0) ||
                (strError.IndexOf("ORA-1033:") >= 0) ||
                (strError.IndexOf("ORA-01033") >= 0) ||
                (strError.IndexOf("ORA-01034") >= 0) ||
                (strError.IndexOf("ORA-01035") >= 0) ||
                (strError.IndexOf("ORA-01089") >= 0) ||
                (strError.IndexOf("ORA-01092") >= 0) ||
                (strError.IndexOf("ORA-03113") >= 0) ||
                (strError.IndexOf("ORA-03114") >= 0) ||
                (strError.IndexOf("ORA-03135") >= 0) ||
                (strError.IndexOf("ORA-12152") >= 0) ||
                (strError.IndexOf("ORA-12154") >= 0) ||
                (strError.IndexOf("ORA-12170") >= 0) ||
                (strError.IndexOf("ORA-12514") >= 0) ||
                (strError.IndexOf("ORA-12516") >= 0) ||
                (strError.IndexOf("ORA-12520") >= 0) ||
                (strError.IndexOf("ORA-12528") >= 0) ||
                (strError.IndexOf("ORA-12537") >= 0) ||
                (strError.IndexOf("ORA-12545") >= 0) ||
                (strError.IndexOf("ORA-12571") >= 0) ||
                (strError.IndexOf(Errors.OracleConnectionRequestTimeout, StringComparison.InvariantCultureIgnoreCase) >= 0) ||
                (strError.IndexOf("ORA--01000:") >= 0) )
            {
                //Connectivity error/generic fail
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorNetworkAccessFailed;
            }
            #endregion
            #region [ ACCESS RIGHTS ERROR ]    
            else if (strError.IndexOf("ORA-00034") >= 0 ||
                strError.IndexOf("ORA-01031") >= 0 ||
                strError.IndexOf("ORA-01039") >= 0)
            {
                //Insufficient rights
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorRestrictedAccess;
            }
            #endregion
            #region [ OBJECT MISSING VALUES ]
            else if (strError.IndexOf("ORA-00942") >= 0 ||
                strError.IndexOf("ORA-01418") >= 0 ||
                strError.IndexOf("ORA-01432") >= 0 ||
                strError.IndexOf("ORA-01434") >= 0 ||
                strError.IndexOf("ORA-01435") >= 0 ||
                strError.IndexOf("ORA-01918") >= 0 ||
                strError.IndexOf("ORA-02270") >= 0 ||
                strError.IndexOf("ORA-02444") >= 0 ||
                strError.IndexOf("ORA-06508") >= 0 ||
                strError.IndexOf("ORA-06564") >= 0 ||
                strError.IndexOf("ORA-08002") >= 0 ||
                strError.IndexOf("ORA-08103") >= 0)
            {
                //Object does not exist
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorNoResultSet;
            }
            #endregion
            #region [ CONCURRENCY ERROR ]    
            else if (strError.IndexOf("ORA-04092") >= 0)
            {
                // Deadlock error
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorConcurrentAccessFailed;
            }
            #endregion
            #region [ ORA invalid cursor issues ]    
            else if (strError.IndexOf("ORA-01001") >= 0 ||
                    strError.IndexOf("ORA-01002") >= 0 ||
                    strError.IndexOf("ORA-01023") >= 0)
            {
                //Invalid Cursor again...
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorInvalidCursor;
            }
            #endregion
            #region [ ORA column cannot be modified ]    
            else if (strError.IndexOf("ORA-01779") >= 0)
            {
                //A column may not be updated
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorUpdateFailed;
            }
            #endregion
            #region [ PARAMETER ERROR ]    
            else if (strError.IndexOf("ORA-01424") >= 0 ||
                strError.IndexOf("ORA-01425") >= 0)
            {
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorParameterError;
            }
            #endregion
            #region [ ORA invalid transaction states ]    
            else if (strError.IndexOf("ORA-01109") >= 0)
            {
                //Invalid transaction state...
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorInvalidTransactionState;
            }
            #endregion
            #region [ ORA-01453 error ]
            else if (strError.IndexOf("ORA-01453") >= 0)
            {
                //Nested transactions...
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorNestedTransactionsNotSupported;
            }
            #endregion
            else if (strError.IndexOf("ORA-06550") >= 0 && oException.Message.IndexOf("PLS-00123") >= 0)
            {
                // This test sits ahead of the syntax group, which also lists ORA-06550. PLS-00123
                // is looked for in oException.Message rather than strError, because the reflected
                // string holds only the ORA number.
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorTooManySPParams;
            }
            #region [ SYNTAX ERROR ]    
            else if (strError.IndexOf("ORA-00401") >= 0 ||
                strError.IndexOf("ORA-00909") >= 0 ||
                strError.IndexOf("ORA-00919") >= 0 ||
                strError.IndexOf("ORA-00932") >= 0 ||
                strError.IndexOf("ORA-00938") >= 0 ||
                strError.IndexOf("ORA-00939") >= 0 ||
                strError.IndexOf("ORA-00972") >= 0 ||
                strError.IndexOf("ORA-01006") >= 0 ||
                strError.IndexOf("ORA-01008") >= 0 ||
                strError.IndexOf("ORA-01428") >= 0 ||
                strError.IndexOf("ORA-04088") >= 0 ||
                strError.IndexOf("ORA-04091") >= 0 ||
                strError.IndexOf("ORA-04098") >= 0 ||
                strError.IndexOf("ORA-06502") >= 0 ||
                strError.IndexOf("ORA-06503") >= 0 ||
                strError.IndexOf("ORA-06510") >= 0 ||
                strError.IndexOf("ORA-06512") >= 0 ||
                strError.IndexOf("ORA-06514") >= 0 ||
                strError.IndexOf("ORA-06515") >= 0 ||
                strError.IndexOf("ORA-06550") >= 0 ||
                strError.IndexOf("ORA-06572") >= 0 ||
                strError.IndexOf("ORA-06575") >= 0 )
            {
                //Query error, could not be parsed
                eObroViaErrorEnum = ObroViaErrorEnum.ObroViaErrorSyntaxError;
            }
            #endregion
            else
            {
                //Use specified error value
                eObroViaErrorEnum = eDefaultError;
            }
            // Text with no recognised code returns eDefaultError unchanged. For example, an
            // InvalidOperationException raised with ObroViaErrorUpdateFailed keeps
            // ObroViaErrorUpdateFailed.
            return eObroViaErrorEnum;
        }
        /// <summary>
        /// Message layout: provider text, then " (number) " for SqlException or " (Error) " for
        /// DorvolinException, then, when a command is given, the line number for SqlException and
        /// the command text in brackets.
        /// </summary>
        private static string BuildErrorMessage(ObroViaErrorEnum eObroViaErrorEnum, Exception oException, IDorvolinConnection oConnection, IDbCommand oCommand)
        {
            // Example: a SqlException with Message "Invalid object name 'T'.", Number 208 and
            // LineNumber 1, raised with a command "SELECT * FROM T", yields "Invalid object name
            // 'T'. (208) \n(Line: 1) \n(SELECT * FROM T)". Other exception types get only the
            // message and, when a command is given, the command text.
            string strMessage = oException.Message;

            // Build initial error message.
            if (oException is System.Data.SqlClient.SqlException)
            {
                strMessage = strMessage + " (" + ((System.Data.SqlClient.SqlException)oException).Number + ") ";
            }
            else if (oException is DorvolinException)
            {
                strMessage = strMessage + " (" + ((DorvolinException)oException).Error + ") ";
            }

            // Add command information.
            if (oCommand != null)
            {
                if (oException is System.Data.SqlClient.SqlException)
                {
                    strMessage = strMessage + "\n(Line: " + ((System.Data.SqlClient.SqlException)oException).LineNumber + ") ";
                }

                // CommandText is appended verbatim on its own line in parentheses, so the full
                // command text ends up inside the exception message.
                strMessage = strMessage + "\n(" + oCommand.CommandText + ")";
            }
            return strMessage;
        }
        private static void LogDeadlockError(Exception oException, string strMessage)
        {
            if (oException is System.Data.SqlClient.SqlException)
            {
                System.Data.SqlClient.SqlException oSqlException = (System.Data.SqlClient.SqlException)oException;
                // Only a SqlException with Number 1205 goes further; every other exception,
                // including any Oracle provider exception, is never logged by this method.
                if (oSqlException.Number == 1205)
                {
                    // A new config and a new workspace are created for each matching error, and
                    // the entry is written only when LogDeadLockErrors is set.
                    DorvolinConfig oDorvolinConfig = new DorvolinConfig(DorvolinConfig.ActivationPassword);
                    if (oDorvolinConfig.LogDeadLockErrors)
                    {
                        DorvolinWorkspace oWorkspace = new DorvolinWorkspace();
                        // The entry carries the exception Source, the number 1205 and the built
                        // message, with the remaining arguments set to 0 or empty strings.
                        oWorkspace.LogError(oException.Source, 0, 0,
                            1205, 0, 0, strMessage, "", "");
                    }
                }
            }
        }
        /// <summary>
        /// Reads only the first error in the collection and formats its number to five digits, so
        /// 942 becomes "ORA-00942:". A negative number such as -1000 gives "ORA--01000:", which is
        /// the form one of the connection checks looks for.
        /// </summary>
        private static string ReflectErrorString(Exception oException)
        {
            Type t = oException.GetType();
            // The empty Type array asks for the non-indexed property named Errors. When it is
            // absent, GetProperty returns null and the next line throws, which makes the caller
            // fall back to Message.
            PropertyInfo oErrorsProp = t.GetProperty("Errors", new Type[] { });
            object oErrorsObj = oErrorsProp.GetValue(oException, null);
            Type tErrors = oErrorsObj.GetType();
            PropertyInfo oItemProp = tErrors.GetProperty("Item", new Type[] { typeof(int) });
            // Element 0 is read through the int indexer, so any further errors in the collection
            // are ignored; an empty collection makes this call throw.
            object oItemObj = oItemProp.GetValue(oErrorsObj, new object[] { 0 });
            Type tItem = oItemObj.GetType();
            PropertyInfo oNumberProp = tItem.GetProperty("Number");
            object oNumberObj = oNumberProp.GetValue(oItemObj, null);
            // The unboxing cast needs Number to be an int, or it throws into the caller's
            // fallback. Any exception type with this Errors/Item/Number shape is formatted with
            // the ORA- prefix, whatever its provider.
            int nErroro = (int)oNumberObj;
            string strError = "ORA-" + string.Format("{0:00000}:", nErroro);

            return strError;
        }
    }
}
