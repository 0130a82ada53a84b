using System;
using Galtarix.IObroVia;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// What a connection offers ObroViaMultiTransactionCache: the direct calls on the DBMS, the
	/// statement text it caches for a replay, and the DBMS transaction itself.
	/// </summary>
	internal interface IDorvolinConnectionMethods
	{
		int ConnectionExecute(string strSQL, bool bWantReturn);
		int ConnectionExecuteStoredProcedure(string strStatement, IDorvolinParameterList oParameterList, bool bWantReturn);
		IDorvolinDataReader ConnectionGetDataReader(string strSQL);
		IDorvolinDataReader ConnectionGetDataReaderFromStoredProcedure(string strName, IDorvolinParameterList oParameterList);
		bool IsTooBigForCache(IDorvolinParameterList oParameterList);
		string FormatDataReader(string strSql);
		string FormatFunction(string strName, IDorvolinParameterList oParameterList);
		string FormatStoredProcedure(string strName, IDorvolinParameterList oParameterList, bool bAsReader);
		string FormatBeginTransaction();
		string FormatCommit();
		void ConnectionBeginTransaction();
		void ConnectionCommitTransaction();
		void ConnectionRollbackTransaction();
		void ConnectionExecuteRollbackTransaction();
		void DisposeTransaction();
		void ExecuteCachedItem(TransactionCacheItem oItem);
	}
}
