/*
 * Declares the KfxDb-generation contracts. They include the reader, parameter, parameter-list and
 * formatter interfaces derived from their IDorvolin bases, and a connection for transactions,
 * statements and stored procedures. They also include helpers that describe column values, table
 * constraints and export tables.
 */
using System;
using System.Collections;
using Galtarix.IObroVia;

namespace Galtarix.IKfxDb
{
	/// <summary>
	/// The reader of the older KfxDb generation; the same contract as IDorvolinDataReader.
	/// </summary>
	public interface IKfxDataReader : IDorvolinDataReader
	{
	}

	public interface IKfxParameter : IDorvolinParameter
	{
	}

	/// <summary>
	/// Adds only an Add overload that takes an IKfxParameter; the inherited indexer and
	/// GetParameter already return IKfxParameter.
	/// </summary>
	public interface IKfxParameterList : IDorvolinParameterList
	{
		void Add(IKfxParameter oParameter);
	}

	public interface IKfxSQLFormatterHelper : IDorvolinSQLFormatterHelper
	{
	}

	/// <summary>
	/// The connection that the table import and export work through.
	/// </summary>
	public interface IKfxConnection
	{
		KfxConnectionTypeEnum ConnectionType { get; }
		IKfxSQLFormatterHelper FormatterHelper { get; }
		bool TransactionCacheRetryEnabled { get; set; }
		void BeginTransaction();
		void CommitTransaction();
		void RollbackTransaction();
		bool IsInTransaction();
		int Execute(string strSQL, bool bWantReturn);
		/// <summary>
		/// Takes the base IDorvolinParameterList, so a list that is not an IKfxParameterList is
		/// accepted as well.
		/// </summary>
		int ExecuteStoredProc(string strName, IDorvolinParameterList oParameterList, bool bWantReturn, bool bExplicitLocking);
		IKfxDataReader GetDataReader(string strSQL);
		IKfxDataReader GetDataReaderFromStoredPro(string strName, IDorvolinParameterList oParameterList, bool bExplicitLocking);
	}

	public interface IKfxColumnValues
	{
		void AddValue(string strTableName, string strColumnName, object oValue);
		void AddValue2(string strTableName, string strColumnName, object oLookupValue, object oValue);
		/// <summary>
		/// Takes a default value and a formatter helper, so the literal it returns can follow the
		/// DBMS that the helper formats for.
		/// </summary>
		string Format(string strTable, string strColumnName, object oDefaultValue, IKfxSQLFormatterHelper oFormatterHelper);
	}

	public interface IKfxTableConstraint
	{
		string TableName { get; set; }
		ICollection Columns { get; }
		void AddColumn(string strColumnName);
		bool HasColumn(string strColumnName);
		void AddPrimaryKeyColumn(string strPrimaryKeyColumnName);
		/// <summary>
		/// Returns an array, while Columns is exposed as a non-generic ICollection.
		/// </summary>
		string[] GetPrimaryKeyColumns();
	}

	public interface IKfxTableConstraints
	{
		int Count { get; }
		void Add(IKfxTableConstraint oTableConstraint);
		IKfxTableConstraint GetTableConstraint(string strTableName);
	}

	public interface IKfxExportTable
	{
		string TableName { get; }
		string Columns { get; }
		string OrderByColumns { get; }
		string GetFieldName(int nFieldIndex);
	}

	public interface IKfxExportTables
	{
		void AddTable(string strTable, string strColumns);
		void AddTable(string strTable, string strColumns, string strOrderByColumns);
		void InsertTable(int nIndex, string strTable, string strColumns);
		/// <summary>
		/// InsertTable places a table at nIndex, where AddTable takes no position; both come with
		/// and without order-by columns.
		/// </summary>
		void InsertTable(int nIndex, string strTable, string strColumns, string strOrderByColumns);
		void AddWhereCondition(string strWhereCondition);
		string FormatExportStatement(IKfxExportTable oExportTable);
	}
}
