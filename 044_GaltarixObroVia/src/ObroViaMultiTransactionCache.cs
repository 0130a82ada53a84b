using System;
using System.Data;
using System.Security.Principal;
using System.Collections.Generic;
using System.Text;
using Galtarix.RENLETEC.Log;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
  /// <summary>
  /// Manages and controls the submissions of requests to the DBMS
  /// </summary>
  internal class ObroViaMultiTransactionCache : IDisposable
  {

    /// <summary>
    /// Size limit, in units of TransactionCacheItem.Size. Once the total reaches it, the cache is
    /// flushed and cleared, and retry is turned off.
    /// </summary>
    private const int cm_nMaxCacheSize = 2000000;
    private IDorvolinConnectionMethods m_oConnection;
    private List<TransactionCacheItem> m_oTransactionCacheItems =
      new List<TransactionCacheItem>();
    private int m_nTotalCachedItemSize = 0;
    private bool m_bCanRetry = true;
    /// <summary>
    /// Index of the first cached item not yet sent to the DBMS. Items before it have already been
    /// executed in the current DB transaction.
    /// </summary>
    private int m_nTransactionCacheIndex = 0;
    private DorvolinTransactionIsolationLevelEnum m_eTransactionIsolationLevel;
    private bool m_bIsInCachedTransaction = false;
    private bool m_bIsLastItemInCacheBeginTx = false;
    private StatementProcessingState m_eStatementProcessingState;
    private string m_strDelimiter = "\r\n";
    private bool m_bActionQuerySubmitted = false;
    /// <summary>
    /// Set after any flush. It tells rollback and error paths that statements already ran on the
    /// server and must be rolled back.
    /// </summary>
    private bool m_bPartialFlushOccurred = false;
    private static IDorvolinConfig sm_oDorvolinConfig;

    // Datamember used by several methods
    private bool m_bCommitOccurred = false;

    // Used in Dispose
    private bool m_bDisposed = false;
    
    // Store index of begin transaction for verification when transaction cache flushed during commit
    private int m_nBeginTransactionIndex;

    /// <summary>
    /// ProcessImmediately sends every call straight to the connection. PlaceInCache holds
    /// statements until a flush, so they can be replayed.
    /// </summary>
    private enum StatementProcessingState
    {
      ProcessImmediately,
      PlaceInCache,
    }

    /// <summary>
    /// <para>
    /// When transaction cache retry processing should be disabled for instance
    /// such as when a DSQL loader is being executed, set this to true.
    /// </para>
    /// </summary>
    public bool TransactionCacheRetryEnabled
    {
      get
      {
        return ( m_bCanRetry );
      }

      set
      {
        m_bCanRetry = value;
      }
    }

    public bool IsInCachedTransaction
    {
      get
      {
        return m_bIsInCachedTransaction;
      }
    }

    public string BatchStatementDelimiter
    {
      get
      {
        return m_strDelimiter;
      }
      set
      {
        m_strDelimiter = value;
      }
    }

    public ObroViaMultiTransactionCache( IDorvolinConnectionMethods oConnection )
    {
      m_oConnection = oConnection;
    }

    public ObroViaMultiTransactionCache
    (
      IDorvolinConnectionMethods oConnection,
      string                strBatchStatementDelimiter
    )
    {
      m_strDelimiter = strBatchStatementDelimiter;
      m_oConnection = oConnection;
    }

    ///<summary>
    /// Starts a multi-transaction-caching transaction
    ///</summary>
    public void BeginTransaction()
    {
      // Nested cached transactions are not supported.
      if ( IsInCachedTransaction == true )
      {
        ObroViaException.Raise( ObroViaErrorEnum.ObroVia_Err_TransactionAlreadyInProgress );
      }

      BeginTransactionWrapper( true );
    }

    /// <summary>
    /// Commits a multi-transaction-caching transaction
    /// </summary>
    public void CommitTransaction()
    {
      if ( IsInCachedTransaction == false )
      {
        ( new CaptureLog()).LogError( "Commit Without Begin!",
                                      318,
                                      0,
                                      (int) ObroViaErrorEnum.ObroVia_Err_SystemResourceError,
                                      0,
                                      0,
                                      System.Environment.StackTrace.ToString(),
                                      "", 
                                      "" );

        ObroViaException.Raise( ObroViaErrorEnum.ObroVia_Err_SystemResourceError );
      }
      
      // This must come before the flush, so the commit statement is sent along with the statements
      // still pending.
      AddCommitTransactionStatementToCache();
      
      // Clear the cached batch
      try
      {
        FlushTransactionCache();
        if ( m_bCommitOccurred == true )
        {
          m_oConnection.ConnectionCommitTransaction();
        }
        // InitTransactionCache only runs after a successful flush. If the flush fails, the cache
        // and its state stay as they were, so a resubmit is still possible.
        InitTransactionCache();
      }
      catch ( Exception e )
      {
        ObroViaException.Raise( ObroViaErrorEnum.ObroVia_Err_ObroViaTransactionStateError,
                              e );
      }
    }

    /// <summary>
    /// Rollbacks a multi-transaction-caching transaction
    /// </summary>
    public void RollbackTransaction()
    {
      if ( IsInCachedTransaction == false )
      {
        ( new CaptureLog()).LogError( "Rollback Without Begin",
                                      354,
                                      0,
                                      (int) ObroViaErrorEnum.ObroVia_Err_SystemResourceError,
                                      0,
                                      0,
                                      System.Environment.StackTrace.ToString(),
                                      "", 
                                      "" );

        ObroViaException.Raise( ObroViaErrorEnum.ObroVia_Err_SystemResourceError );
      }

      try
      {
        // If something was partially flushed, we need to roll it back as well.
        if ( m_bPartialFlushOccurred )
        {
          m_oConnection.ConnectionExecuteRollbackTransaction();
        }

        m_oConnection.ConnectionRollbackTransaction();
      }
      catch ( Exception e )
      {
        // A lost network connection is ignored here, since the server has dropped the transaction
        // anyway.
        if ( !ObroViaException.IsNetworkIOError( e ) )
        {
          ObroViaException.Raise( ObroViaErrorEnum.ObroVia_Err_ObroViaRollbackError,
                                e );
        }
      }
      finally
      {
        // The cache is always reset, even if the rollback failed, so no stale statements can be
        // replayed.
        InitTransactionCache();
      }

    }

    /// <summary>
    /// Executes a given statement
    /// </summary>
    /// <param name="strStatement">The statement</param>
    /// <param name="bWantReturn">True if one is expecting rows(SELECT)</param>
    /// <returns>Row Count</returns>
    /// <remarks>Will cache the statement if in a multi-transaction context</remarks>
    public int Execute
    (
      string   strStatement,
      bool     bWantReturn )
    {
      int nReturnValue = 0;

      // Outside a cached transaction, nothing is recorded, so nothing can be replayed.
      if ( ProcessStatementsImmediately == true )
      {
        nReturnValue = m_oConnection.ConnectionExecute
                                          ( strStatement,
                                            bWantReturn );
      }
      else if ( PlaceStatementsInCache == true )
      {
        CheckAndThrowIfCanNotRetry( ObroViaErrorEnum.ObroVia_Err_ExecuteNotRetrySafe );

        // A statement that returns rows has to run now. Everything queued before it is flushed
        // first so that it sees those changes. It is then recorded as already flushed, so a replay
        // runs it again in order.
        if ( bWantReturn == true )
        {
          try
          {
            FlushTransactionCache();

            nReturnValue = m_oConnection.ConnectionExecute
                                              ( strStatement,
                                                bWantReturn );

            AddStatementToCache( strStatement, true );
          }
          catch
          {
            // On failure, everything flushed in this transaction is rolled back, and a new DB
            // transaction is opened for a possible retry.
            UndoPartialFlush();
            throw;
          }
        }
        else
        {
          AddStatementToCache( strStatement );
        }
      }

      return nReturnValue;
    }

    public int ExecuteStoredProcedure
    (
      string               strStatement,
      IDorvolinParameterList    oParameterList,
      bool                 bWantReturn,
      bool                 bExplicitLocking )
    {
      int nReturnValue = 0;

      if ( ProcessStatementsImmediately == true )
      {
        nReturnValue = m_oConnection.ConnectionExecuteStoredProcedure
                                    ( strStatement,
                                      oParameterList,
                                      bWantReturn );
      }
      else if ( PlaceStatementsInCache == true )
      {
        // This must be computed before the retry check, since a procedure too big for the cache
        // also disables retry.
        bool bTooBigForCache = m_oConnection.IsTooBigForCache( oParameterList );

        CheckAndThrowIfCanNotRetry( ObroViaErrorEnum.ObroVia_Err_ProgramFailure );

        // Serializable isolation, explicit locking and oversized parameters all make a replay
        // unreliable. Marking the action query here means the next cached call will disable retry.
        if ( m_eTransactionIsolationLevel == DorvolinTransactionIsolationLevelEnum.DorvolinTransIsoLvlSerializable ||
             bExplicitLocking                                                                            ||
             bTooBigForCache )
        {
          SetActionQuerySubmitted();
        }

        // Determine if contains out parameter or wants return
        // We will need these results when we execute the request
        // on the DBMS so that we can cache them.
        if ( oParameterList.HasOutParameter == true ||
             bWantReturn == true ||
             bTooBigForCache )
        {
          try
          {
            // Cache prior command texts, emptying cache
            FlushTransactionCache();

            // Execute this query, caching out, return and df parameters that
            // may change. We need this ability when reprocessing our cache
            // in the event of a lost communication link
            nReturnValue = m_oConnection.ConnectionExecuteStoredProcedure
                                        ( strStatement,
                                          oParameterList,
                                          bWantReturn );

            // Add this command and only the df parameters that may
            // possibly change if executed somewhere along the way
            // (such as ScaleObjectGetID). This executed SP will be used
            // again if the transaction fails.
            AddProcedureToCache( strStatement, 
                                 oParameterList, 
                                 false, 
                                 true );
          }
          catch
          {
            UndoPartialFlush();
            throw;
          }
        }
        else
        {
          AddProcedureToCache( strStatement, oParameterList, false );
        }
      }

      return nReturnValue;
    }

    public void ExecuteCommand( IDbCommand oCommand )
    {
      if ( ProcessStatementsImmediately == true )
      {
        oCommand.ExecuteNonQuery();
      }
      else if ( PlaceStatementsInCache == true )
      {
        // The IDbCommand itself is cached, not its text, so the replay runs the same command
        // object.
        CheckAndThrowIfCanNotRetry( ObroViaErrorEnum.ObroVia_Err_ExecuteNotRetrySafe );

        AddCommandToCache( oCommand );
      }
    }
    
    public IDorvolinDataReader GetDataReader( string strSQL )
    {
      IDorvolinDataReader oDorvolinDataReader = null;

      if ( ProcessStatementsImmediately == true )
      {
        oDorvolinDataReader = m_oConnection.ConnectionGetDataReader( strSQL );
      }
      else if ( PlaceStatementsInCache == true )
      {
        CheckAndThrowIfCanNotRetry( ObroViaErrorEnum.ObroVia_Err_CacheMisused );

        // Under serializable isolation, a read that contains INSERT, UPDATE or DELETE text counts
        // as an action query and stops later retries.
        if ( m_eTransactionIsolationLevel == DorvolinTransactionIsolationLevelEnum.DorvolinTransIsoLvlSerializable &&
             SubmittedRequestIsRetrySafe( strSQL ) == false )
        {
          // * Verifies that this statement is retry safe
          SetActionQuerySubmitted();
        }

        try
        {
          FlushTransactionCache();

          oDorvolinDataReader = m_oConnection.ConnectionGetDataReader( strSQL );
          // The reader's SQL is cached in the connection's replay format, not as the caller passed
          // it.
          strSQL = m_oConnection.FormatDataReader( strSQL );

          AddStatementToCache( strSQL, true );
        }
        catch
        {
          UndoPartialFlush();
          throw;
        }
      }

      return oDorvolinDataReader;
    }

    public IDorvolinDataReader GetDataReaderFromStoredProcedure
    (
      string               strStatement,
      IDorvolinParameterList    oParameterList,
      bool                 bExplicitLocking )
    {
      IDorvolinDataReader oDorvolinDataReader = null;

      if ( ProcessStatementsImmediately == true )
      {
        oDorvolinDataReader = m_oConnection.ConnectionGetDataReaderFromStoredProcedure
                                                  ( strStatement,
                                                    oParameterList );
      }
      else if ( PlaceStatementsInCache == true )
      {
        CheckAndThrowIfCanNotRetry( ObroViaErrorEnum.ObroVia_Err_SPThatShouldNotBeRetried );

        if ( m_eTransactionIsolationLevel == DorvolinTransactionIsolationLevelEnum.DorvolinTransIsoLvlSerializable ||
             bExplicitLocking )
        {
          SetActionQuerySubmitted();
        }

        try
        {
          // Cache prior command texts, emptying cache
          FlushTransactionCache();

          // Execute this query, caching out, return and df parameters that
          // may change. We need this ability when reprocessing our cache
          // in the event of a lost communication link
          oDorvolinDataReader = m_oConnection.ConnectionGetDataReaderFromStoredProcedure
                                                    ( strStatement,
                                                      oParameterList );

          // Add this command and only the df parameters that may
          // possibly change if executed somewhere along the way
          // (such as ScaleObjectGetID). This executed SP will be used
          // again if the transaction fails.
          AddProcedureToCache( strStatement, 
                               oParameterList,
                               true, 
                               true );
        }
        catch
        {
          UndoPartialFlush();
          throw;
        }
      }

      return oDorvolinDataReader;
    }

    public IDorvolinDataReader GetDataReaderFromFunction
    (
      string             strFunctionName,
      IDorvolinParameterList  oParameterList )
    {

      string strSQL = m_oConnection.FormatFunction( strFunctionName,
                                                    oParameterList );

      return( GetDataReader( strSQL ) );
    }

    /// <summary>
    /// Resubmits all items stored in the current transaction cache.
    /// </summary>
    public void ResubmitTransactionCache()
    {
      // Retry may have been turned off by an action query or a cache overflow; the error is raised
      // in that case.
      if ( m_bCanRetry == false )
      {
        ObroViaException.Raise( ObroViaErrorEnum.ObroVia_Err_RetriesDisallowed );
      }

      // The partial flush is undone first, which resets the index to 0, so the flush below replays
      // the whole cache from the start.
      UndoPartialFlush();

      FlushTransactionCache();
      
      // If we are within a transaction restart DBMS' transaction
      // Change Processing State to Place In Cache
      if ( IsInCachedTransaction == true )
      {
        CurrentStatementProcessingState = StatementProcessingState.PlaceInCache;
      }
      
      // The cache held a commit, so the replay has just reached that commit. It is completed here,
      // and the cache is reset.
      if ( m_bCommitOccurred == true )
      {
        if ( IsInCachedTransaction )
        {
          m_oConnection.ConnectionCommitTransaction();
        }
        
        m_bCommitOccurred = false;

        // Blow away the cache
        InitTransactionCache();
      }
    }

    /// <summary>
    /// Initialize all variables used during the processing of multi-transaction caching requests.
    /// </summary>
    public void InitTransactionCache()
    {
      // This also resets the flush index and the partial-flush flag, through
      // ClearTransactionCache.
      ClearTransactionCache();

      m_bActionQuerySubmitted = false;
      // Retry is allowed again for the next transaction.
      m_bCanRetry = true;
      m_bIsInCachedTransaction = false;
      CurrentStatementProcessingState = StatementProcessingState.ProcessImmediately;
    }

    /// <summary>
    /// Executes cached items that have not yet been submitted to the DBMS and
    /// resets next cache index. 
    /// </summary>
    public void FlushTransactionCache()
    {
      // Only items past the index are sent. Items before it were flushed earlier in this
      // transaction.
      int nNumberOfCachedItemsToFlush = m_oTransactionCacheItems.Count - m_nTransactionCacheIndex;

      if ( nNumberOfCachedItemsToFlush > 0 )
      {
        List<TransactionCacheItem> arrCachedItemSubset =
                              m_oTransactionCacheItems.GetRange
                      ( m_nTransactionCacheIndex, nNumberOfCachedItemsToFlush );

        // Consolidate where we can by eliminate consecutive statements
        // within the cache.
        arrCachedItemSubset = TransactionCacheItem.ConsolidateItems( arrCachedItemSubset );

        // Process these
        foreach ( TransactionCacheItem oItem in arrCachedItemSubset )
        {
          m_oConnection.ExecuteCachedItem( oItem );
        }
      }

      // Set even when nothing was pending, so later error paths roll back the DB transaction
      // whenever a flush was attempted.
      m_bPartialFlushOccurred = true;
      m_nTransactionCacheIndex = m_oTransactionCacheItems.Count;
    }

    /// <summary>
    /// Release all resources of cached transactions
    /// </summary>
    public void Dispose()
    {
      Dispose( true );
      GC.SuppressFinalize( this );
    }

    protected virtual void Dispose( Boolean bDisposing )
    {
      if ( m_bDisposed == false )
      {
        if ( bDisposing == true )
        {
          // The connection is not disposed, since this object does not own it.
          ClearTransactionCache();

          // do not dispose because the actual connection is not owned by this object
          m_oConnection = null;
        }
      }
      m_bDisposed = true;
    }
    
    ~ObroViaMultiTransactionCache()
    {
      Dispose( false );
    }

    /// <summary>
    /// A newly opened connection drops any leftover transaction, and statements run immediately
    /// until BeginTransaction is called.
    /// </summary>
    public void OnOpen()
    {
      m_oConnection.DisposeTransaction();
      CurrentStatementProcessingState = StatementProcessingState.ProcessImmediately;
    }

    private StatementProcessingState CurrentStatementProcessingState 
    {
      get { return m_eStatementProcessingState; }
      set { m_eStatementProcessingState = value;  }
    }

    private bool ProcessStatementsImmediately 
    {
      get { return CurrentStatementProcessingState == StatementProcessingState.ProcessImmediately; }
    }

    private bool PlaceStatementsInCache
    {
      get { return CurrentStatementProcessingState == StatementProcessingState.PlaceInCache; }
    }

    /// <summary>
    /// Adds a transaction begin statement to the cache to be submitted on
    /// flush of the cache.
    /// </summary>
    /// <remarks>
    /// NOTE: Does not set m_bCommitOccured to false. It is presumed that 
    /// at the point at which this is called that
    /// m_bCommitOccured is currently set to false since we are starting
    /// a new transaction.
    /// </remarks>
    private void AddBeginTransactionStatementToCache()
    {
      // Save index of BeginTransaction, so cache can be cleared into DBMS during
      //   1) first commit occursduring a multi-transaction
      //   2) for single transaction with no cached requests prior to commit
      m_nBeginTransactionIndex = m_oTransactionCacheItems.Count;

      string strSQLTxBegin = m_oConnection.FormatBeginTransaction();

      AddStatementToCache( strSQLTxBegin );

      // The begin statement is both queued for replay and started on the live connection.
      m_oConnection.ConnectionBeginTransaction();

      m_bIsInCachedTransaction = true;
      m_bIsLastItemInCacheBeginTx = true;
    }

    private void AddCommitTransactionStatementToCache()
    {
      // Optimize transaction for performance by folding nonmutating 
      // queries beginning and ending with BeginTransaction and Commit,respectively
      // see SSCUB00011789
      if ( m_bIsLastItemInCacheBeginTx )
      {
          m_oTransactionCacheItems.RemoveRange( 
              m_nBeginTransactionIndex,
              m_oTransactionCacheItems.Count - m_nBeginTransactionIndex );      
          m_oConnection.ConnectionRollbackTransaction();
           // because we folded SQL commands out of cache, and we do
           // not need to append the Commit command to the caache.
          m_bIsLastItemInCacheBeginTx = false;      
      }
      else 
      {
          string strSQLCommit = m_oConnection.FormatCommit();

          AddStatementToCache( strSQLCommit );
          // m_bCommitOccurred tells ResubmitTransactionCache to complete the commit after a
          // replay.
          m_bCommitOccurred = true;
      }
    }

    private void AddStatementToCache
    (
      string   strStatement )
    {
      AddStatementToCache( strStatement, false );
    }

    /// <summary>
    /// When bPartialFlushOccurred is true, the item was already executed. Moving the index past it
    /// keeps the next flush from running it twice.
    /// </summary>
    public void AddCachedItem
    (
      TransactionCacheItem oCachedItem,
      bool bPartialFlushOccurred )
    {
      m_oTransactionCacheItems.Add( oCachedItem );
      m_nTotalCachedItemSize += oCachedItem.Size;
      if ( bPartialFlushOccurred == true )
      {
        m_nTransactionCacheIndex = m_oTransactionCacheItems.Count;
      }
      // We are adding an item, so SSCUB00011789 is not at play.
      m_bIsLastItemInCacheBeginTx = false;
    }

    private void AddStatementToCache
    (
      string   strStatement,
      bool     bPartialFlushOccurred )
    {
      // Empty statements are dropped and never counted toward the size.
      if ( strStatement.Length > 0 )
      {
        // make sure statements are always deliminated...
        if ( !strStatement.TrimEnd().EndsWith( this.m_strDelimiter ) )
        {
          strStatement += this.m_strDelimiter;
        }

        TransactionCacheItem oCachedItem = new TransactionCacheItem( strStatement, CommandType.Text );

        AddCachedItem( oCachedItem, bPartialFlushOccurred );

        // Checked after every add, so one statement can push the total past the limit before the
        // flush happens.
        VerifyTransactionCacheSize();
      }
    }

    protected virtual void AddProcedureToCache
    (
      string              strProcedure,
      IDorvolinParameterList   oParameterList,
      bool                bAsReader )
    {
      AddProcedureToCache( strProcedure, oParameterList, bAsReader, false );
    }

    protected virtual void AddProcedureToCache
    (
      string              strProcedure,
      IDorvolinParameterList   oParameterList,
      bool                bAsReader,
      bool                bPartialFlushOccurred )
    {
      string strCachedStatement = m_oConnection.FormatStoredProcedure( strProcedure, 
                                                                       oParameterList, 
                                                                       bAsReader );
      AddStatementToCache( strCachedStatement, 
                           bPartialFlushOccurred );
    }

    protected virtual void AddCommandToCache( IDbCommand oCommand )
    {
      TransactionCacheItem oCachedItem = new TransactionCacheItem( oCommand );
      AddCachedItem( oCachedItem, false );
    }

    private void BeginTransactionWrapper( bool bClearCache )
    {
      if ( bClearCache )
      {
        ClearTransactionCache();
      }

      // Flags from an earlier transaction must not carry over into this one.
      m_bCommitOccurred = false;

      m_bActionQuerySubmitted = false;

      AddBeginTransactionStatementToCache();

      // From now on, put command texts in the multi-transaction cache
      CurrentStatementProcessingState = StatementProcessingState.PlaceInCache;
    }

    protected void ClearTransactionCache()
    {
      m_oTransactionCacheItems.Clear();
      m_nTotalCachedItemSize = 0;
      m_nTransactionCacheIndex = 0;
      m_bPartialFlushOccurred = false;
    }

    private void SetActionQuerySubmitted()
    {
      if ( m_bActionQuerySubmitted == false )
      {
        m_bActionQuerySubmitted = true;
      }
    }

    /// <summary>
    /// Retry-unsafe means the text contains INSERT, UPDATE or DELETE anywhere, in any case. An
    /// identifier such as "UPDATED_BY" matches too.
    /// </summary>
    private bool SubmittedRequestIsRetrySafe( string strStatement )
    {
      strStatement = strStatement.ToUpperInvariant();

      string[] strDMLCommands =
        {
          "INSERT",
          "UPDATE",
          "DELETE"
        };

      foreach ( string strDMLCommand in strDMLCommands )
      {
        if ( strStatement.IndexOf( strDMLCommand ) >= 0 )
        {
          return ( false );
        }
      }

      // Statement doesn't contain a data mutating request...
      return ( true );
    }

    /// <summary>
    /// The first call after an action query turns retry off for good. Depending on the config, it
    /// either throws now or leaves the failure for the resubmit.
    /// </summary>
    private void CheckAndThrowIfCanNotRetry( ObroViaErrorEnum eErrorNumber )
    {
      if ( m_bActionQuerySubmitted == true &&
           m_bCanRetry == true )
      {
        // Set retry to false--it will be permanently put here
        // so that the transaction doesn't try to retry
        m_bCanRetry = false;

        // Test to see whether or not to immediately throw when we know
        // we can not retry (at that time) or wait until we actually need to retry
        // and then throw.
        if ( sm_oDorvolinConfig == null )
        {
          sm_oDorvolinConfig = new DorvolinConfig( DorvolinConfig.ActivationPassword );
        }

        if ( sm_oDorvolinConfig.ThrowImmediatelyWhenCantRetry )
        {

          StringBuilder oSB = new StringBuilder().
                              Append( "Retries have been disabled!\r\n" ).
                              Append( "You are attempting to execute a stored procedure " ).
                              Append( "with explicit locking within a transaction.\r\n" ).
                              Append( " OR \r\n" ).
                              Append( "Two requests have been submitted inside a transaction that have " ).
                              Append( "manipulated data.  Most likely these requests are not " ).
                              Append( "repeatable.  Therefore, the transactions can not be retried." );

          string strError = oSB.ToString();

          ObroViaException.Raise( eErrorNumber, strError );
        }
      }
    }

    private void UndoPartialFlush()
    {
      // If something was partially flushed, we need to roll it back as well.
      if ( m_bPartialFlushOccurred )
      {
        try
        {
          m_oConnection.ConnectionRollbackTransaction();
        }
        catch
        {
          // We're already in an error condition, so we don't want
          // to throw another error.
        }
      }

      // Whether or not we successfully rolled back the database transaction,
      // we have to reset the flag.
      m_nTransactionCacheIndex = 0;
      m_bPartialFlushOccurred = false;

      // Regardless of whether the partial flush was rolled back,
      // we need to start a new transaction for possible retries.
      if ( IsInCachedTransaction )
      {
        try
        {
          // Start a new transaction, assuming there already might be one.
          m_oConnection.ConnectionBeginTransaction();
        }
        catch
        {
          // We're already in an error condition, so we don't want
          // to throw another error.
        }
      }
    }

    protected void VerifyTransactionCacheSize()
    {
      // After an overflow the statements have run but are no longer held, so a lost connection
      // cannot be recovered by replay.
      if ( cm_nMaxCacheSize <= m_nTotalCachedItemSize )
      {
        // Cache is getting too big. Stop caching for now and
        // submit cached statements.

        FlushTransactionCache();

        // Don't cache until this transaction is committed
        // or rolled back
        ClearTransactionCache();
        m_bPartialFlushOccurred = true;

        // Cache has been cleared and we're no longer caching, so
        // we no longer have the ability to retry.
        m_bCanRetry = false;
      }
    }
  }
}
