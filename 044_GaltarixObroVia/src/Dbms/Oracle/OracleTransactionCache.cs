/*
 * Caches stored-procedure calls for an Oracle transaction: a non-reader call with parameters is
 * stored here as one stored-procedure item, and every other call goes to the base cache.
 */
using Galtarix.IObroVia;
using System.Data;

namespace Galtarix.ObroVia.Dbms.Oracle
{
    internal class OracleTransactionCache : ObroViaMultiTransactionCache
    {
        public OracleTransactionCache( IDorvolinConnectionMethods oConnectionMethods, string strBatchDelimiter ):
            base(oConnectionMethods, strBatchDelimiter)
        {    
        }
        protected override void AddProcedureToCache(string strProcedure, IDorvolinParameterList oParameterList, bool bAsReader, bool bPartialFlushOccurred)
        {
            if (oParameterList.Count > 0 && !bAsReader)
            {
                TransactionCacheItem oCacheItem = new TransactionCacheItem(strProcedure, CommandType.StoredProcedure, oParameterList);
                // The partial-flush flag is passed on unchanged, and the size check runs only
                // after the item has been added.
                AddCachedItem(oCacheItem, bPartialFlushOccurred);
                VerifyTransactionCacheSize();
            }
            else
            {
                base.AddProcedureToCache(strProcedure, oParameterList, bAsReader, bPartialFlushOccurred);
            }
        }
    }
}
