/*
 * Adapts the shared transaction cache for DB2 by caching stored-procedure calls that have out
 * parameters as structured items rather than as formatted SQL text.
 */
using System.Data;
using Galtarix.RENLETEC.Error;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia.Dbms.IbmDb2
{
  class Db2TransactionCache : ObroViaMultiTransactionCache
  {
    protected override void AddProcedureToCache
    (
      string             strProcedure,
      IDorvolinParameterList  oParameterList,
      bool               bAsReader,
      bool               bPartialFlushOccurred )
    {
      // Calls with an out parameter are cached as a TransactionCacheItem holding the procedure
      // name, CommandType.StoredProcedure and the parameter list. Other calls go to the base,
      // which formats them into a delimited text statement.
      if ( oParameterList.HasOutParameter )
      {
        TransactionCacheItem oCachedItem = new TransactionCacheItem( strProcedure, 
                                                                     CommandType.StoredProcedure,
                                                                     oParameterList );

        AddCachedItem( oCachedItem, bPartialFlushOccurred );
      }
      else
      {
        base.AddProcedureToCache( strProcedure, oParameterList, bAsReader, bPartialFlushOccurred );
      }
    }

    public Db2TransactionCache
    ( 
      IDorvolinConnectionMethods oConnectionMethods,
      string                strBatchDelimiter)
      : base( oConnectionMethods,
              strBatchDelimiter )
    {
    }
  }
}
