/*
 * Declares the settings contract for an installation's database. It covers which data architecture
 * and DBMS are in use, the server, database and credentials for each of SQL Server, Oracle and IBM
 * DB2, and options such as command timeout, retry, caching and locking. Each DBMS has a Set method
 * that takes all of its connection values in one call, alongside the single property setters. A
 * parallel group of Stats-prefixed members repeats the DBMS choice and credentials, with its own
 * Set methods and its own StatsUseSeparateDB flag. Many members have only a getter here, so
 * changes to them must go through the implementation.
 */
namespace Galtarix.IKfxDb
{
	/// <summary>
	/// The database settings of an installation (architecture, DBMS, server, credentials, options).
	/// </summary>
	public interface IKfxConfig
	{
		bool AllowMultiAdmin { get; }
		bool BatchStorageOption { get; set; }
		bool CacheMultipleStatements { get; set; }
		int CachePublishedBatchClass { get; }
		int CheckBatchDB { get; }
		int CleanOnAutorecover { get; }
		int CommandTimeout { get; set; }
		bool CompactDatabase { get; }
		/// <summary>
		/// Takes a path and returns a settings object through this same interface, not a file name.
		/// </summary>
		IKfxConfig CreateTempFile(string strPath);
		string DBMS { get; set; }
		string DataArchitecture { get; set; }
		string DatabaseName { get; }
		string DatabaseServer { get; }
		string Db2Alias { get; }
		string Db2Database { get; set; }
		string Db2Password { get; set; }
		string Db2Server { get; set; }
		string Db2UserID { get; set; }
		bool DebugBackgroundThread { get; }
		bool DeleteDBs { get; }
		bool HasDb2Assembly { get; }
		bool HasOracleAssembly { get; }
		bool IsAscentCaptureInstance { get; }
		bool IsCreatedDatabase { get; set; }
		/// <summary>
		/// The three IsDBMS flags have no setters, though DBMS does. Code holding only this
		/// interface changes the DBMS through DBMS or the Set methods, never through these flags.
		/// </summary>
		bool IsDBMSIbmDb2 { get; }
		bool IsDBMSOracle { get; }
		bool IsDBMSSqlServer { get; }
		bool IsDatabaseInstalled { get; set; }
		bool IsModuleTest { get; set; }
		void ModifyRoot(string elementName, string elementValue);
		string OraclePassword { get; set; }
		string OracleServiceName { get; set; }
		string OracleUserID { get; set; }
		/// <summary>
		/// Write-only: with no getter, code holding an IKfxConfig cannot read this value back
		/// through this member.
		/// </summary>
		string Password { set; }
		void SetAcSystemInstance();
		void SetDbmsIbmDb2(string strServer, string strDatabase, string strUserID, string strPassword);
		void SetDbmsOracle(string strServiceName, string strUserID, string strPassword);
		/// <summary>
		/// Unlike the Oracle and IBM DB2 variants, the SQL Server call also takes a
		/// bSqlAuthentication flag beside the user ID and password.
		/// </summary>
		void SetDbmsSqlServer(string strServer, string strDatabase, bool bSqlAuthentication, string strUserID, string strPassword);
		bool SqlAuthentication { get; set; }
		string SqlAuthenticationMode { get; }
		string SqlDatabase { get; set; }
		string SqlEnterpriseInstance { get; set; }
		string SqlLocalDataDirectory { get; set; }
		string SqlPassword { get; set; }
		string SqlPasswordError { get; }
		string SqlServerBackupFile { get; set; }
		string SqlServerInstance { get; set; }
		string SqlStandardInstance { get; set; }
		string SqlUserID { get; set; }
		bool ThrowImmediatelyWhenCantRetry { get; set; }
		bool UseBatchCatMth { get; set; }
		string UserID { get; }
		string UserPassword { get; }
		void StatsSetDbmsSqlServer(string strServer, string strDatabase, bool bSqlAuthentication, string strUserID, string strPassword);
		bool StatsUseSeparateDB { get; set; }
		string StatsSqlServerInstance { get; }
		string StatsSqlDatabase { get; }
		string StatsDBMS { get; }
		string StatsSqlPassword { get; set; }
		string StatsSqlUserID { get; set; }
		bool StatsIsDBMSSqlServer { get; }
		bool StatsIsCreatedDatabase { get; set; }
		bool StatsIsDBMSOracle { get; }
		bool StatsIsDBMSIbmDb2 { get; }
		bool StatsSqlAuthentication { get; set; }
		string StatsOracleServiceName { get; }
		string StatsOracleUserID { get; }
		string StatsOraclePassword { get; set; }
		void StatsSetDbmsOracle(string strServiceName, string strUserID, string strPassword);
		void StatsSetDbmsIbmDb2(string strServer, string strDatabase, string strUserID, string strPassword);
		string StatsIbmDb2Server { get; }
		string StatsIbmDb2Database { get; }
		string StatsIbmDb2UserID { get; }
		string StatsIbmDb2Password { get; set; }
		string StatsDatabaseServer { get; }
		string StatsDatabaseName { get; }
		string StatsUserID { get; }
		string StatsUserPassword { get; }
		bool EnableConfigCache { get; set; }
		int UseKcDbLocking { get; }
		bool DisableSQLImpersonation { get; }
		int KfxDbRetryTime { get; }
		bool ProcessSpecificLog { get; }
	}
}
