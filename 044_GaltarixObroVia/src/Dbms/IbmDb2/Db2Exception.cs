/*
 * Turns exceptions from the IBM DB2 provider into Db2Exception instances carrying an
 * ObroViaErrorEnum value. Raise is the entry point. It passes ObroViaException instances through
 * unchanged. For anything else, GetObroViaErrorEnum reads the first error's SQLSTATE by reflection
 * and matches it against ordered lists of state patterns, falling back to the caller's error when
 * nothing matches, and BuildErrorMessage composes the text from the provider message, any Dorvolin
 * error value and the command text. RaiseIfNotNetworkIOError runs the same mapping first, so
 * callers can tolerate lost connections while still raising every other failure.
 */
using System;
using System.Data;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia.Dbms.IbmDb2
{
  /// <summary>
  /// Raise below builds it with the mapped error, the composed message, and the Source and
  /// StackTrace of the provider exception it replaces.
  /// </summary>
  internal class Db2Exception : ObroViaException
  {
    public Db2Exception
    (
      ObroViaErrorEnum   eError,
      string           strMessage,
      string           strSource,
      string           strStackTrace )
      : base( eError, 
              strMessage, 
              strSource,
              strStackTrace )
    {
    }

    /// <summary>
    /// Forwards with a null connection and a null command, so the message holds only the provider
    /// text plus any Dorvolin error value.
    /// </summary>
    internal static void Raise
    (
      ObroViaErrorEnum @eObroViaErrorEnum,
      Exception      @oException )
    {

      Raise( eObroViaErrorEnum, 
             oException,
             ( IDorvolinConnection ) null,
             ( IDbCommand ) null );
    }

    /// <summary>
    /// Forwards with a null connection; a non-null command adds its CommandText to the message.
    /// </summary>
    internal static void Raise
    (
      ObroViaErrorEnum   @eObroViaErrorEnum,
      Exception        @oException,
      IDbCommand       @oCommand )
    {
      Raise( eObroViaErrorEnum, 
             oException,
             ( IDorvolinConnection ) null,
             oCommand );
    }

    /// <summary>
    /// Every path through this method ends in a throw, so callers never see it return normally.
    /// </summary>
    internal static void Raise
    (
      ObroViaErrorEnum   @eObroViaErrorEnum,
      Exception        @oException,
      IDorvolinConnection   @oConnection,
      IDbCommand       @oCommand )
    {
      // See if this is one of recognized ObroViaExceptions
      if ( oException is ObroViaException )
      {
        // Already-translated errors are rethrown as they are, so a Raise call higher up the stack
        // neither wraps nor remaps them.
        throw( oException );
      }

      // eObroViaErrorEnum is only the fallback; any recognized SQLSTATE pattern replaces it.
      ObroViaErrorEnum eActualError = GetObroViaErrorEnum( oException,
                                                       eObroViaErrorEnum );

      string strDBErrorMessage = BuildErrorMessage( eActualError,
                                                    oException,
                                                    oConnection,
                                                    oCommand );

      LogDeadlockError( oException, strDBErrorMessage );

      throw new Db2Exception( eActualError,
                              strDBErrorMessage,
                              oException.Source,
                              oException.StackTrace );
    }

    /// <summary>
    /// Network I/O and lost-link errors return silently and anything else is raised, which suits
    /// code paths where a dropped connection can be tolerated.
    /// </summary>
    internal static void RaiseIfNotNetworkIOError
    (
      ObroViaErrorEnum eObroViaErrorEnum,
      Exception      oException )
    {
      ObroViaErrorEnum eActualError = GetObroViaErrorEnum( oException,
                                                       eObroViaErrorEnum );

      // ServerCommunicationLinkLost comes only from "[08001" with SQL30081N in the message.
      // NetworkIOError comes from "[08001" without that marker, from the list further down, or
      // from the caller's default when nothing matches.
      if ( eActualError != ObroViaErrorEnum.ObroVia_Err_NetworkIOError &&
           eActualError != ObroViaErrorEnum.ObroVia_Err_ServerCommunicationLinkLost )
      {
        // Passes the caller's original error rather than eActualError. Raise maps it again and
        // gets the same result, because the mapping depends only on the exception and that
        // default.
        Raise( eObroViaErrorEnum, oException );
      }
    }

    /// <summary>
    /// Checks run top to bottom and the first match wins, so the order of the blocks decides which
    /// error a state receives.
    /// </summary>
    private static ObroViaErrorEnum GetObroViaErrorEnum( Exception oException,
                                                     ObroViaErrorEnum eDefaultError )
    {
      string strExceptionError;

      try
      {
        // The first error's SQLSTATE, prefixed with "[", so every pattern below matches only from
        // the start of the state.
        strExceptionError = ReflectErrorString( oException );
      }
      catch ( Exception )
      {
        // A reflection failure falls back to searching the message text with the same patterns.
        // Examples are an exception type without an Errors property, or an Errors value that is
        // null.
        strExceptionError = oException.Message;
      }

      // Constraint violations
      if ( strExceptionError.IndexOf( "[23505" ) >= 0 ||
           strExceptionError.IndexOf( "[23515" ) >= 0 ||

           strExceptionError.IndexOf( "[42614" ) >= 0 ||
           strExceptionError.IndexOf( "[42701" ) >= 0 ||
           strExceptionError.IndexOf( "[42707" ) >= 0 ||
           strExceptionError.IndexOf( "[42709" ) >= 0 ||
           strExceptionError.IndexOf( "[42710" ) >= 0 ||
           strExceptionError.IndexOf( "[42711" ) >= 0 ||
           strExceptionError.IndexOf( "[42712" ) >= 0 ||
           strExceptionError.IndexOf( "[42723" ) >= 0 ||
           strExceptionError.IndexOf( "[42725" ) >= 0 ||
           strExceptionError.IndexOf( "[42726" ) >= 0 ||
           strExceptionError.IndexOf( "[42732" ) >= 0 ||
           strExceptionError.IndexOf( "[42733" ) >= 0 ||
           strExceptionError.IndexOf( "[42734" ) >= 0 ||
           strExceptionError.IndexOf( "[42738" ) >= 0 ||
           strExceptionError.IndexOf( "[42889" ) >= 0 ||
           strExceptionError.IndexOf( "[42891" ) >= 0 )
      {

        // Example: SQLState "23505" becomes "[23505", which this block matches before the broader
        // "[23" check further down.
        return ObroViaErrorEnum.ObroVia_Err_SQLConstraintViolation;
      }

      // System Resource Error
      if ( strExceptionError.IndexOf( "[42981" ) >= 0 ||
           strExceptionError.IndexOf( "[42992" ) >= 0 ||
           strExceptionError.IndexOf( "[51021" ) >= 0 ||
           strExceptionError.IndexOf( "[51009" ) >= 0 )
      {

        return ObroViaErrorEnum.ObroVia_Err_SystemResourceError;
      }

      // Statement Cancelled
      if ( strExceptionError.IndexOf( "[57033" ) >= 0 )
      {
        // Example: "[57033" reaches this test only after the constraint and resource lists above
        // have failed to match.
        return ObroViaErrorEnum.ObroVia_Err_StatementCancelledBySystem;
      }

      // Integrity Constraint Violations
      if ( strExceptionError.IndexOf( "[23" ) >= 0 )
      {
        // Catches every remaining state that starts with 23. It must stay below the
        // constraint-violation block, or "[23505" and "[23515" would map here instead.
        return ObroViaErrorEnum.ObroVia_Err_DBIntegrityConstraintViolated;
      }

      // Various network errors
      if ( strExceptionError.IndexOf( "[08001" ) >= 0 )
      {
        // Check for message indicating Communication link with the server
        // was lost
        if ( oException.Message.IndexOf( "SQL30081N" ) >= 0 )
        {
          // This test reads oException.Message, not the SQLSTATE string, so the SQL30081N marker
          // must appear in the provider's message text.
          return ObroViaErrorEnum.ObroVia_Err_ServerCommunicationLinkLost;
        }
        else
        {
          return ObroViaErrorEnum.ObroVia_Err_NetworkIOError;
        }
      }

      if ( strExceptionError.IndexOf( "[08004" ) >= 0 ||
           strExceptionError.IndexOf( "[0A001" ) >= 0 ||
           strExceptionError.IndexOf( "[22503" ) >= 0 ||
           strExceptionError.IndexOf( "[28000" ) >= 0 ||
           strExceptionError.IndexOf( "[2E000" ) >= 0 ||
           strExceptionError.IndexOf( "[38504" ) >= 0 ||
           strExceptionError.IndexOf( "[40003" ) >= 0 ||
           strExceptionError.IndexOf( "[42602" ) >= 0 ||
           strExceptionError.IndexOf( "[42705" ) >= 0 ||
           strExceptionError.IndexOf( "[51002" ) >= 0 ||
           strExceptionError.IndexOf( "[55006" ) >= 0 ||
           strExceptionError.IndexOf( "[55029" ) >= 0 ||
           strExceptionError.IndexOf( "[55032" ) >= 0 ||
           strExceptionError.IndexOf( "[58003" ) >= 0 ||
           strExceptionError.IndexOf( "[58008" ) >= 0 ||
           strExceptionError.IndexOf( "[58009" ) >= 0 ||
           strExceptionError.IndexOf( "[58010" ) >= 0 ||
           strExceptionError.IndexOf( "[58033" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_NetworkIOError;
      }

      // Prepare When Cursor Or Table Is Open
      if ( strExceptionError.IndexOf( "[24507" ) >= 0 ||
           strExceptionError.IndexOf( "[27000" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_SqlCursorOpened;
      }

      // Invalid Entries In Prepared Statement
      if ( strExceptionError.IndexOf( "[425" ) >= 0 ||
           strExceptionError.IndexOf( "[42807" ) >= 0 ||
           strExceptionError.IndexOf( "[42829" ) >= 0 ||
           strExceptionError.IndexOf( "[42832" ) >= 0 ||
           strExceptionError.IndexOf( "[42917" ) >= 0 ||
           strExceptionError.IndexOf( "[42944" ) >= 0 ||
           strExceptionError.IndexOf( "[42968" ) >= 0 )
      {
        // "[425" is a prefix, so any state beginning with 425 that no earlier block matched lands
        // here.
        return ObroViaErrorEnum.ObroVia_Err_InvalidPrepStatement;
      }

      // General SQL errors
      if ( strExceptionError.IndexOf( "[0E000" ) >= 0 ||
           strExceptionError.IndexOf( "[20000" ) >= 0 ||
           strExceptionError.IndexOf( "[26501" ) >= 0 ||
           strExceptionError.IndexOf( "[42707" ) >= 0 ||
           strExceptionError.IndexOf( "[42718" ) >= 0 ||
           strExceptionError.IndexOf( "[42736" ) >= 0 ||
           strExceptionError.IndexOf( "[42737" ) >= 0 ||
           strExceptionError.IndexOf( "[42805" ) >= 0 ||
           strExceptionError.IndexOf( "[42851" ) >= 0 ||
           strExceptionError.IndexOf( "[42883" ) >= 0 ||
           strExceptionError.IndexOf( "[42884" ) >= 0 ||
           strExceptionError.IndexOf( "[56084" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_SQLError;
      }

      // Transaction state error
      if ( strExceptionError.IndexOf( "[25000" ) >= 0 ||
           strExceptionError.IndexOf( "[2D528" ) >= 0 ||
           strExceptionError.IndexOf( "[2D529" ) >= 0 ||
           strExceptionError.IndexOf( "[42970" ) >= 0 ||
           strExceptionError.IndexOf( "[58028" ) >= 0 )
      {
        // Reached only when none of the network, cursor, prepared-statement or general SQL
        // patterns above matched.
        return ObroViaErrorEnum.ObroVia_Err_ObroViaTransactionStateError;
      }

      // Commit or rollback error
      if ( strExceptionError.IndexOf( "[24504" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_ObroViaCommitError;
      }

      // Data truncated
      if ( strExceptionError.IndexOf( "[42827" ) >= 0 ||
           strExceptionError.IndexOf( "[42808" ) >= 0 ||
           strExceptionError.IndexOf( "[42828" ) >= 0 ||
           strExceptionError.IndexOf( "[42912" ) >= 0 ||
           strExceptionError.IndexOf( "[44000" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_DataTruncated;
      }

      if ( strExceptionError.IndexOf( "[22019" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_OutOfMemory;
      }

      // Network unavailable
      if ( strExceptionError.IndexOf( "[08002" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_NetworkConnectionUnavailable;
      }
      
      // No network connection
      if ( strExceptionError.IndexOf( "[08003" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_NoNetworkConnection;
      }

      // SQL Syntax error
      if ( strExceptionError.IndexOf( "[07005" ) >= 0 ||
           strExceptionError.IndexOf( "[22006" ) >= 0 ||
           strExceptionError.IndexOf( "[24501" ) >= 0 ||
           strExceptionError.IndexOf( "[24513" ) >= 0 ||
           strExceptionError.IndexOf( "[24514" ) >= 0 ||
           strExceptionError.IndexOf( "[42872" ) >= 0 ||
           strExceptionError.IndexOf( "[42873" ) >= 0 ||
           strExceptionError.IndexOf( "[428D4" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_SQLSyntaxError;
      }

      // Privilege errors
      if ( strExceptionError.IndexOf( "[42910" ) >= 0 ||
           strExceptionError.IndexOf( "[42919" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_InsufficientPrivilege;
      }

      // Lock Table
      if ( strExceptionError.IndexOf( "[55005" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_TableLocked;
      }

      // Program errors
      if ( strExceptionError.IndexOf( "[07002" ) >= 0 ||
           strExceptionError.IndexOf( "[07006" ) >= 0 ||
           strExceptionError.IndexOf( "[22001" ) >= 0 ||
           strExceptionError.IndexOf( "[22003" ) >= 0 ||
           strExceptionError.IndexOf( "[22012" ) >= 0 ||
           strExceptionError.IndexOf( "[22023" ) >= 0 ||
           strExceptionError.IndexOf( "[22024" ) >= 0 ||
           strExceptionError.IndexOf( "[22504" ) >= 0 ||
           strExceptionError.IndexOf( "[2F002" ) >= 0 ||
           strExceptionError.IndexOf( "[2F003" ) >= 0 ||
           strExceptionError.IndexOf( "[2F004" ) >= 0 ||
           strExceptionError.IndexOf( "[2F005" ) >= 0 ||
           strExceptionError.IndexOf( "[38002" ) >= 0 ||
           strExceptionError.IndexOf( "[38003" ) >= 0 ||
           strExceptionError.IndexOf( "[38004" ) >= 0 ||
           strExceptionError.IndexOf( "[38501" ) >= 0 ||
           strExceptionError.IndexOf( "[39001" ) >= 0 ||
           strExceptionError.IndexOf( "[42629" ) >= 0 ||
           strExceptionError.IndexOf( "[42845" ) >= 0 ||
           strExceptionError.IndexOf( "[42866" ) >= 0 ||
           strExceptionError.IndexOf( "[42879" ) >= 0 ||
           strExceptionError.IndexOf( "[42885" ) >= 0 ||
           strExceptionError.IndexOf( "[42886" ) >= 0 ||
           strExceptionError.IndexOf( "[42895" ) >= 0 ||
           strExceptionError.IndexOf( "[42904" ) >= 0 ||
           strExceptionError.IndexOf( "[42985" ) >= 0 ||
           strExceptionError.IndexOf( "[42987" ) >= 0 )
      {
        return ObroViaErrorEnum.ObroVia_Err_ProgramFailure;
      }

      // Return original error
      return eDefaultError;
    }

    /// <summary>
    /// Example: a plain provider exception with message "M" and a command whose text is "SELECT 1"
    /// gives "M\n(SELECT 1)"; with a null command the result is just "M".
    /// </summary>
    private static string BuildErrorMessage
                              ( ObroViaErrorEnum  @eObroViaErrorEnum, 
                                Exception       @oException, 
                                IDorvolinConnection  @oConnection,
                                IDbCommand      @oCommand )
    {
      string strErrorMessage = oException.Message;

      // We do not want the text library to map this to an actual error.
      // So add "(Err.sError)" to the string. If its not a true
      // RENLETEC.DorvolinException, the F_DorvolinMsg_DBError will be mapped
      // to something anyway.

      if ( oException is Galtarix.RENLETEC.Error.DorvolinException )
      {
        // Example: a DorvolinException with message "M" becomes "M (" followed by its Error value
        // and ") ", before any command text is added.
        strErrorMessage += " (" +
              ( ( Galtarix.RENLETEC.Error.DorvolinException ) oException ).Error + ") ";
      }

      if ( oCommand != null )
      {
        strErrorMessage += "\n(" + oCommand.CommandText + ")";
      }

      return strErrorMessage;
    }

    private static void LogDeadlockError ( Exception   oException,
                                           string      strMessage )
    {
    }

    /// <summary>
    /// Reads the error details through reflection, so it works on any exception type that exposes
    /// an Errors property whose items carry a SQLState string. Only the first error is read.
    /// </summary>
    private static string ReflectErrorString( Exception e )
    {
      Type t = e.GetType();
      // The empty Type array selects the non-indexed Errors property.
      System.Reflection.PropertyInfo pErrors = t.GetProperty( "Errors", new System.Type[0] );
      object errors = pErrors.GetValue( e, null );

      System.Type tError = errors.GetType();
      // Reflection exposes the collection's indexer as Item with one int parameter, and passing 0
      // reads the first error.
      System.Reflection.PropertyInfo pItem = tError.GetProperty( "Item",
                                                new System.Type[]{ typeof( int ) } );
      object oError = pItem.GetValue( errors, new object[] { 0 } );

      string strSQLState = ( string ) oError.GetType().GetProperty( "SQLState" ).GetValue( oError, null );
      // A null SQLState yields "[" alone, which matches no pattern, so the caller's default error
      // is returned.
      strSQLState ="[" + strSQLState;

      return( strSQLState );
    }

  }
}
