/*
 * Declares the core contracts of the data layer: enums for DBMS version, edition, connection type
 * and isolation level, plus the parameter, reader and SQL-formatter interfaces. It also declares
 * the connection, the settings a connection is made from, the System.Data provider plug-ins and
 * the system workspace factory. Several enums give one value more than one name, so ToString on
 * such a value may show any of its names. DorvolinWorkspace ties these together: it takes an
 * IDorvolinConfig and returns an IDorvolinConnection built by the DBMS-specific workspace.
 */
using System;
using System.Data;
using Galtarix.IKfxDb;

namespace Galtarix.IObroVia
{
	/// <summary>
	/// Aliases do not advance the count. Unknown, UnknownVersion and dorvolinVersionUnknown are all
	/// 0, kVersion1_0 is 1, and so on up to dorvolinVersionIbmDb2 at 8.
	/// </summary>
	public enum DorvolinVersionEnum
	{
		Unknown = 0,
		UnknownVersion = Unknown,
		dorvolinVersionUnknown = Unknown,
		kVersion1_0,
		V4X,
		V5X,
		V5X_RUNTIME,
		DORVOLIN_VERSION_550,
		SQLServer2000,
		dorvolinVersionOracle10Plus,
		dorvolinVersionIbmDb2
	}

	public enum DorvolinEditionEnum
	{
		Unknown = 0,
		UNSPECIFIED = Unknown,
		kEnterprise,
		/// <summary>
		/// Enterprise equals kEnterprise (1), so Standard, which follows it, is 2, and
		/// dorvolinEditionOracle is 7.
		/// </summary>
		Enterprise = kEnterprise,
		Standard,
		Developer,
		Express,
		ASPlusEdition,
		DORVOLIN_EDITION_DEMO,
		dorvolinEditionOracle
	}

	/// <summary>
	/// Has no IBM DB2 member, and its numbers differ from KfxConnectionTypeEnum: XML is 4 here,
	/// while KfxConnectionXml is 0 there. Casting one enum to the other therefore yields a
	/// different connection kind.
	/// </summary>
	public enum DorvolinConnectionTypeEnum
	{
		kLocal = 0,
		DORVOLIN_CONNECTION_TYPE_ADO,
		SQLServer,
		RTConnection,
		XML,
		dorvolinConnectionTypeOracle
	}

	public enum DorvolinTransactionIsolationLevelEnum
	{
		ReadCommitted = 0,
		DorvolinTransIsoLvlSerializable,
		SERIALIZABLE = DorvolinTransIsoLvlSerializable
	}

	/// <summary>
	/// A stored procedure parameter as the connections see it.
	/// </summary>
	public interface IDorvolinParameter
	{
		string Name { get; set; }
		object Value { get; set; }
		KfxDbDataTypeEnum DataType { get; }
		int Length { get; }
		KfxParameterDirection Direction { get; }
	}

	public interface IDorvolinParameterList
	{
		int Count { get; }
		/// <summary>
		/// The indexer and GetParameter return the KfxDb-generation IKfxParameter, so this
		/// interface depends on the IKfxDb namespace.
		/// </summary>
		IKfxParameter this[int nIndex] { get; }
		IKfxParameter GetParameter(string strName);
		bool HasOutParameter { get; }
		int TransactionCacheSize { get; }
	}

	/// <summary>
	/// Forward-only reader over a result set.
	/// </summary>
	public interface IDorvolinDataReader
	{
		bool IsEOF();
		int GetFieldCount();
		string GetFieldName(int nField);
		object GetFieldValue(int nField);
		bool MoveNextRow();
		void CloseReader();
		KfxDbDataTypeEnum GetFieldDataType(int nField);
	}

	/// <summary>
	/// Formats values as SQL literals of one DBMS.
	/// </summary>
	public interface IDorvolinSQLFormatterHelper
	{
		string DateFormat(string strDate);
		string BooleanFormat(bool bValue);
		string StringFormat(string strValue);
		string FormatColumnName(string strColumnName);
		string ReplaceSingleQuotes(string strValue);
		string GuidFormat(string strValue);
	}

	/// <summary>
	/// Has no members, so whatever GetBlobs returns can only be used after a cast to a concrete
	/// type.
	/// </summary>
	public interface IDorvolinBlobReader
	{
	}

	public interface ISchemaGetter
	{
		string[] GetSchema();
	}

	/// <summary>
	/// A connection to one database of one DBMS.
	/// </summary>
	public interface IDorvolinConnection : IDisposable
	{
		string Name { get; }
		DorvolinVersionEnum Version { get; }
		DorvolinEditionEnum Edition { get; }
		DorvolinConnectionTypeEnum ConnectionType { get; }
		string ConnectionString { get; set; }
		bool TransactionCacheRetryEnabled { get; set; }
		IDorvolinSQLFormatterHelper FormatterHelper { get; }
		bool SupportsJoins { get; }
		bool SupportsRepair { get; }

		void Init(string strDbPath, bool bExclusive, bool bReadOnly, string strPwd);
		void Open();
		void Create();
		void Close();
		bool IsOpen();
		void BeginTransaction();
		void CommitTransaction();
		void RollbackTransaction();
		bool IsInTransaction();
		void FlushTransactionCache();
		int Execute(string strSQL, bool bWantReturn);
		int ExecuteStoredProc(string strName, IDorvolinParameterList oParameterList, bool bWantReturn, bool bExplicitLocking);
		IDorvolinDataReader GetDataReader(string strSQL);
		IDorvolinDataReader GetDataReaderFromStoredPro(string strName, IDorvolinParameterList oParameterList, bool bExplicitLocking);
		IDorvolinDataReader GetDataReaderFromFunction(string strName, IDorvolinParameterList oParameterList);
		bool SupportsBlobs();
		bool SupportsExecuteImmediate();
		IDorvolinBlobReader GetBlobs(string strTable, string strParentIDField, int nParentID, string strIDField, int nID, string strMiscField, string strBlobField);
		void PutBlob(string strFilename, string strTable, string strParentIDField, int nParentID, string strIDField, int nID, string strBlobField);
		string[] Check();
		void Repair();
		void Compact();
		string[] GetSchema();
		void ChangePassword(string strUserID, string strOld, string strNew);
		void DeleteDatabase();
		void SetConnection(object oConnection);
		void ResubmitTransactionCache();
		void InitTransactionCache();
		void VerifyDatabaseIsEmpty();
	}

	/// <summary>
	/// The settings a connection is made from.
	/// </summary>
	public interface IDorvolinConfig
	{
		int CommandTimeout { get; set; }
		bool IsAscentCaptureInstance { get; }
		bool IsStandardArchitecture { get; }
		bool LogDeadLockErrors { get; }
		bool ThrowImmediatelyWhenCantRetry { get; set; }
		bool SqlAuthentication { get; set; }
		string SqlServerInstance { get; set; }
		string SqlStandardInstance { get; set; }
		string SqlEnterpriseInstance { get; set; }
		string SqlDatabase { get; set; }
		string SqlUserID { get; set; }
		string SqlPassword { get; set; }
		string OracleServiceName { get; set; }
		string OracleUserID { get; set; }
		string OraclePassword { get; set; }
		string Db2Server { get; set; }
		string Db2Database { get; set; }
		string Db2UserID { get; set; }
		string Db2Password { get; set; }
	}

	/// <summary>
	/// A provider plug-in assembly (DorvolinOracle, DorvolinIbmDb2).
	/// </summary>
	public interface IDataProvider
	{
		/// <summary>
		/// Returns System.Data interfaces, so callers of a plug-in work in System.Data types.
		/// </summary>
		IDbConnection CreateConnection();
		IDbDataParameter CreateParameter();
		System.Reflection.Assembly Assembly { get; }
		bool IsSupportedDataProviderVersion { get; }
	}

	/// <summary>
	/// The Oracle provider plug-in (DorvolinOracle): parameters in Oracle's own types.
	/// </summary>
	public interface IOracleDataProvider : IDataProvider
	{
		/// <summary>
		/// Overloads CreateParameter to take an IDorvolinParameter, beside the parameterless
		/// version inherited from IDataProvider.
		/// </summary>
		IDbDataParameter CreateParameter(IDorvolinParameter oParameter);
		IDbDataParameter CreateResultSetParameter();
		void FormatParameterValue(IDbDataParameter oParameter);
	}

	/// <summary>
	/// DorvolinWorkspace calls CreateConnection(IDorvolinConfig) with this signature on the Oracle
	/// and IBM DB2 AcSystemWorkspace classes. CreateDatabase and CreateConnection each come with
	/// and without a config.
	/// </summary>
	public interface IAcSystemWorkspace
	{
		IDorvolinConnection CreateDatabase();
		IDorvolinConnection CreateDatabase(IDorvolinConfig oConfig);
		IDorvolinConnection CreateConnection();
		IDorvolinConnection CreateConnection(IDorvolinConfig oConfig);
		IDorvolinConnection ConnectWithConfig(IDorvolinConfig oConfig);
		IDorvolinConnection OpenOldDatabase(IDorvolinConfig oConfig, string strACSystem);
		IDorvolinConnection OpenOldMsdeBatchCat(string strMsdeFile);
		void Backup();
		IDorvolinConnection OpenForUpgrade();
	}

	public interface IAppSettings
	{
		/// <summary>
		/// Read-only lookup by string key; there is no member to list keys or test whether one
		/// exists.
		/// </summary>
		string this[string strKey] { get; }
	}
}
