/*
 * Reads and writes the installation's database settings as elements of one XML document from
 * ACConfig, grouped as root, section and key. Each read goes through ConfigXml, which loads the
 * document on first use and reloads it whenever the store reports a change. Each write parses the
 * cached text, finds or creates the section and key, then writes the whole document back.
 * Main-database and statistics properties pick the SQL Server, Oracle or IBM DB2 values from the
 * stored DBMS name. Subclasses can move storage elsewhere by overriding the protected virtual
 * hooks.
 */
using System;
using System.Runtime.InteropServices;
using Galtarix.ACConfiguration;
using Galtarix.IKfxDb;
using Galtarix.IObroVia;
using Galtarix.RENLETEC.Configuration;
using Galtarix.RENLETEC.Xml;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// The database settings of the installation, kept as elements of the central ACConfig.xml
	/// (root / section / key). Subclasses read and write another store through the protected hooks.
	/// </summary>
	[ComVisible(true)]
	[ProgId("DorvolinDb.DorvolinConfig")]
	[ClassInterface(ClassInterfaceType.None)]
	public class DorvolinConfig : IDorvolinConfig, IKfxConfig
	{
		/// <summary>
		/// Password the parameterless constructor passes on; it is held only in memory and is never
		/// written into the settings.
		/// </summary>
		public const string ActivationPassword = "ACTIVATION_PASSWORD_PLACEHOLDER";
		public const string MsdePassword = "MSDE_PASSWORD_PLACEHOLDER";

		/// <summary>
		/// Section names for the XML and default values for the string reads. The DBMS comparisons
		/// ignore case, so a stored "oracle" still matches Oracle.
		/// </summary>
		private const string cm_strDatabase = "Database";
		private const string cm_strStats = "StatsDatabase";
		private const string cm_strOptions = "DatabaseOptions";
		private const string cm_strSqlServer = "SqlServer";
		private const string cm_strOracle = "Oracle";
		private const string cm_strIbmDb2 = "IbmDb2";
		private const string cm_strStandard = "Standard";

		/// <summary>
		/// Held only for CreateTempFile, which hands it to the copy; the Password setter replaces
		/// it without touching the store.
		/// </summary>
		private string m_strPassword;
		/// <summary>
		/// Cached XML text of the whole settings document. It is null until the first read, and
		/// each write replaces it before saving.
		/// </summary>
		private string m_strConfigXml;

		public DorvolinConfig() : this(ActivationPassword) { }

		public DorvolinConfig(string strPassword)
		{
			m_strPassword = strPassword;
		}

		#region Store hooks
		/// <summary>
		/// A new ACConfig is built and initialized on every call, so each change check and each
		/// write talks to the store afresh.
		/// </summary>
		private IACConfig OpenACConfig()
		{
			IACConfig oConfig = new ACConfig();
			oConfig.Initialize(AscentInfo.ServerPath, AscentInfo.LocalPath);
			return oConfig;
		}

		/// <summary>
		/// On the first access the null test short-circuits and the store is read once. After that
		/// every access asks HasChanged, which opens the store again, and re-reads only when it
		/// reports a change, so edits by other processes show up.
		/// </summary>
		private string ConfigXml
		{
			get
			{
				if (m_strConfigXml == null || HasChanged())
					m_strConfigXml = OpenACConfig().Read();
				return m_strConfigXml;
			}
		}

		/// <summary>
		/// A missing section, a missing key, or a key that exists but is a null element all return
		/// the default.
		/// </summary>
		protected virtual string ReadConfigStringValue(string strParent, string strKey, string strDefaultValue)
		{
			DataElement deElem = GetElement(ConfigXml, strParent, strKey);
			return (deElem != null && !deElem.IsNull()) ? deElem.ElementText : strDefaultValue;
		}

		/// <summary>
		/// Int32.Parse throws FormatException on text that is not an integer, such as "yes"; the
		/// default is used only when the key is absent.
		/// </summary>
		protected virtual int ReadConfigIntValue(string strParent, string strKey, int nDefaultValue)
		{
			DataElement deElem = GetElement(ConfigXml, strParent, strKey);
			return (deElem != null && !deElem.IsNull()) ? Int32.Parse(deElem.ElementText) : nDefaultValue;
		}

		protected virtual bool HasChanged()
		{
			return OpenACConfig().IsChanged();
		}

		/// <summary>
		/// Every setter ends here and writes immediately, so a method that sets five values writes
		/// the file five times. The key is created if missing, and its text becomes the value's
		/// ToString.
		/// </summary>
		protected virtual void UpdateConfigValue(string strParent, string strKey, object oValue)
		{
			// Booleans are stored as 1 or 0 because Bool reads them back through
			// ReadConfigIntValue, where a word like "True" would fail to parse.
			oValue = ConvertBooleanToOneOrZero(oValue);
			DataElement deConfigElement = new DataElement();
			deConfigElement.SetXmlString(ConfigXml);
			CreateChildElement(deConfigElement, strParent, strKey).ElementText = oValue.ToString();
			m_strConfigXml = deConfigElement.GetXmlString(true);
			UpdateConfigFile();
		}

		protected virtual void UpdateConfigFile()
		{
			OpenACConfig().Write(m_strConfigXml);
		}

		/// <summary>
		/// true becomes 1 and false becomes 0. A null value becomes "" so that the ToString call in
		/// UpdateConfigValue does not throw.
		/// </summary>
		protected static object ConvertBooleanToOneOrZero(object oValue)
		{
			if (oValue is bool)
				return (bool)oValue ? 1 : 0;
			return oValue ?? "";
		}

		/// <summary>
		/// Parses the XML anew on each call. It returns null when the section is missing; otherwise
		/// it returns the key lookup, which may be a null element, so callers must check both
		/// cases.
		/// </summary>
		protected static DataElement GetElement(string strXml, string strParent, string strKey)
		{
			DataElement deRoot = new DataElement();
			deRoot.SetXmlString(strXml);
			DataElement deParent = deRoot.FindChildElementByName(strParent, false);
			if (deParent == null || deParent.IsNull())
				return null;
			return deParent.FindChildElementByName(strKey, false);
		}

		/// <summary>
		/// Finds the section and key before creating them, so setting the same key twice overwrites
		/// its text instead of adding a duplicate element.
		/// </summary>
		protected static DataElement CreateChildElement(DataElement deRoot, string strParent, string strKey)
		{
			DataElement deParent = deRoot.FindChildElementByName(strParent, false);
			if (deParent == null || deParent.IsNull())
				deParent = deRoot.CreateChildElement(strParent);
			DataElement deChild = deParent.FindChildElementByName(strKey, false);
			if (deChild == null || deChild.IsNull())
				deChild = deParent.CreateChildElement(strKey);
			return deChild;
		}

		private string Str(string strParent, string strKey) { return ReadConfigStringValue(strParent, strKey, ""); }
		private int Int(string strParent, string strKey, int nDefault) { return ReadConfigIntValue(strParent, strKey, nDefault); }
		/// <summary>
		/// Any non-zero number reads as true. For example, stored "2" gives 2 != 0, which is true;
		/// a missing key gives 1 or 0 from bDefault and so returns bDefault.
		/// </summary>
		private bool Bool(string strParent, string strKey, bool bDefault) { return ReadConfigIntValue(strParent, strKey, bDefault ? 1 : 0) != 0; }
		private void Set(string strParent, string strKey, object oValue) { UpdateConfigValue(strParent, strKey, oValue); }
		#endregion

		#region Architecture and DBMS
		/// <summary>
		/// Defaults to Standard when the key is missing, so an empty store counts as the standard
		/// architecture.
		/// </summary>
		public string DataArchitecture { get { return ReadConfigStringValue(cm_strDatabase, "DataArchitecture", cm_strStandard); } set { Set(cm_strDatabase, "DataArchitecture", value); } }
		public bool IsStandardArchitecture { get { return String.Compare(DataArchitecture, cm_strStandard, true) == 0; } }
		public string DBMS { get { return ReadConfigStringValue(cm_strDatabase, "DBMS", cm_strSqlServer); } set { Set(cm_strDatabase, "DBMS", value); } }
		public bool IsDBMSSqlServer { get { return String.Compare(DBMS, cm_strSqlServer, true) == 0; } }
		public bool IsDBMSOracle { get { return String.Compare(DBMS, cm_strOracle, true) == 0; } }
		public bool IsDBMSIbmDb2 { get { return String.Compare(DBMS, cm_strIbmDb2, true) == 0; } }
		/// <summary>
		/// The product's own SQL Server instance: no other server named, or the standard instance.
		/// </summary>
		public bool IsAscentCaptureInstance { get { return IsStandardArchitecture && IsDBMSSqlServer && (SqlServerInstance.Length == 0 || String.Compare(SqlServerInstance, SqlStandardInstance, true) == 0); } }
		/// <summary>
		/// These flags are stored as 1 or 0 and read false when absent.
		/// </summary>
		public bool IsCreatedDatabase { get { return Bool(cm_strDatabase, "IsCreatedDatabase", false); } set { Set(cm_strDatabase, "IsCreatedDatabase", value); } }
		public bool IsDatabaseInstalled { get { return Bool(cm_strDatabase, "IsDatabaseInstalled", false); } set { Set(cm_strDatabase, "IsDatabaseInstalled", value); } }
		public bool BatchStorageOption { get { return Bool(cm_strDatabase, "BatchStorageOption", false); } set { Set(cm_strDatabase, "BatchStorageOption", value); } }
		/// <summary>
		/// Three separate writes. The empty instance is what makes IsAscentCaptureInstance true
		/// once the architecture is Standard and the DBMS is SqlServer.
		/// </summary>
		public void SetAcSystemInstance() { DataArchitecture = cm_strStandard; DBMS = cm_strSqlServer; SqlServerInstance = ""; }

		/// <summary>
		/// Oracle has no separate server and database keys, so its service name answers both
		/// DatabaseServer and DatabaseName. Any DBMS text other than Oracle or IbmDb2 falls through
		/// to the SQL Server values.
		/// </summary>
		public string DatabaseServer { get { return IsDBMSOracle ? OracleServiceName : IsDBMSIbmDb2 ? Db2Server : SqlServerInstance; } }
		public string DatabaseName { get { return IsDBMSOracle ? OracleServiceName : IsDBMSIbmDb2 ? Db2Database : SqlDatabase; } }
		public string UserID { get { return IsDBMSOracle ? OracleUserID : IsDBMSIbmDb2 ? Db2UserID : SqlUserID; } }
		public string UserPassword { get { return IsDBMSOracle ? OraclePassword : IsDBMSIbmDb2 ? Db2Password : SqlPassword; } }
		/// <summary>
		/// Write-only. It changes the password that CreateTempFile passes on and does not touch the
		/// stored settings.
		/// </summary>
		public string Password { set { m_strPassword = value; } }
		#endregion

		#region SQL Server
		/// <summary>
		/// String reads default to "" when the key is missing, never to null.
		/// </summary>
		public string SqlServerInstance { get { return Str(cm_strSqlServer, "ServerInstance"); } set { Set(cm_strSqlServer, "ServerInstance", value); } }
		public string SqlStandardInstance { get { return Str(cm_strSqlServer, "StandardInstance"); } set { Set(cm_strSqlServer, "StandardInstance", value); } }
		public string SqlEnterpriseInstance { get { return Str(cm_strSqlServer, "EnterpriseInstance"); } set { Set(cm_strSqlServer, "EnterpriseInstance", value); } }
		public string SqlDatabase { get { return Str(cm_strSqlServer, "Database"); } set { Set(cm_strSqlServer, "Database", value); } }
		public bool SqlAuthentication { get { return Bool(cm_strSqlServer, "SqlAuthentication", false); } set { Set(cm_strSqlServer, "SqlAuthentication", value); } }
		/// <summary>
		/// Derived from SqlAuthentication: true gives "SQL", and false or a missing key gives
		/// "Windows".
		/// </summary>
		public string SqlAuthenticationMode { get { return SqlAuthentication ? "SQL" : "Windows"; } }
		public string SqlUserID { get { return Str(cm_strSqlServer, "UserID"); } set { Set(cm_strSqlServer, "UserID", value); } }
		public string SqlPassword { get { return Str(cm_strSqlServer, "Password"); } set { Set(cm_strSqlServer, "Password", value); } }
		public string SqlPasswordError { get { return Str(cm_strSqlServer, "PasswordError"); } }
		public string SqlLocalDataDirectory { get { return Str(cm_strSqlServer, "LocalDataDirectory"); } set { Set(cm_strSqlServer, "LocalDataDirectory", value); } }
		public string SqlServerBackupFile { get { return Str(cm_strSqlServer, "BackupFile"); } set { Set(cm_strSqlServer, "BackupFile", value); } }

		/// <summary>
		/// DBMS is written first, so the selectors already switch to the SQL Server keys while the
		/// remaining values are being written one file write at a time.
		/// </summary>
		public void SetDbmsSqlServer(string strServer, string strDatabase, bool bSqlAuthentication, string strUserID, string strPassword)
		{
			DBMS = cm_strSqlServer;
			SqlServerInstance = strServer;
			SqlDatabase = strDatabase;
			SqlAuthentication = bSqlAuthentication;
			SqlUserID = strUserID;
			SqlPassword = strPassword;
		}
		#endregion

		#region Oracle and IBM DB2
		public string OracleServiceName { get { return Str(cm_strOracle, "ServiceName"); } set { Set(cm_strOracle, "ServiceName", value); } }
		public string OracleUserID { get { return Str(cm_strOracle, "UserID"); } set { Set(cm_strOracle, "UserID", value); } }
		public string OraclePassword { get { return Str(cm_strOracle, "Password"); } set { Set(cm_strOracle, "Password", value); } }
		/// <summary>
		/// True only when DataProviderLoader has loaded an Oracle provider; it does not depend on
		/// the stored settings.
		/// </summary>
		public bool HasOracleAssembly { get { return DataProviderLoader.OracleDataProvider != null; } }

		/// <summary>
		/// Writes the DBMS name first and then three keys, each with its own file write.
		/// </summary>
		public void SetDbmsOracle(string strServiceName, string strUserID, string strPassword)
		{
			DBMS = cm_strOracle;
			OracleServiceName = strServiceName;
			OracleUserID = strUserID;
			OraclePassword = strPassword;
		}

		public string Db2Server { get { return Str(cm_strIbmDb2, "Server"); } set { Set(cm_strIbmDb2, "Server", value); } }
		public string Db2Database { get { return Str(cm_strIbmDb2, "Database"); } set { Set(cm_strIbmDb2, "Database", value); } }
		/// <summary>
		/// Reads the same Database key as Db2Database.
		/// </summary>
		public string Db2Alias { get { return Db2Database; } }
		public string Db2UserID { get { return Str(cm_strIbmDb2, "UserID"); } set { Set(cm_strIbmDb2, "UserID", value); } }
		public string Db2Password { get { return Str(cm_strIbmDb2, "Password"); } set { Set(cm_strIbmDb2, "Password", value); } }
		public bool HasDb2Assembly { get { return DataProviderLoader.Db2DataProvider != null; } }

		/// <summary>
		/// Four file writes after the DBMS name; Db2Server feeds DatabaseServer and Db2Database
		/// feeds DatabaseName.
		/// </summary>
		public void SetDbmsIbmDb2(string strServer, string strDatabase, string strUserID, string strPassword)
		{
			DBMS = cm_strIbmDb2;
			Db2Server = strServer;
			Db2Database = strDatabase;
			Db2UserID = strUserID;
			Db2Password = strPassword;
		}
		#endregion

		#region Statistics database
		/// <summary>
		/// The statistics section holds its own DBMS name and connection keys, separate from the
		/// main database's.
		/// </summary>
		public bool StatsUseSeparateDB { get { return Bool(cm_strStats, "UseSeparateDB", false); } set { Set(cm_strStats, "UseSeparateDB", value); } }
		/// <summary>
		/// Defaults to SqlServer when missing and has no setter. It changes only through the
		/// StatsSetDbms methods.
		/// </summary>
		public string StatsDBMS { get { return ReadConfigStringValue(cm_strStats, "DBMS", cm_strSqlServer); } }
		public bool StatsIsDBMSSqlServer { get { return String.Compare(StatsDBMS, cm_strSqlServer, true) == 0; } }
		public bool StatsIsDBMSOracle { get { return String.Compare(StatsDBMS, cm_strOracle, true) == 0; } }
		public bool StatsIsDBMSIbmDb2 { get { return String.Compare(StatsDBMS, cm_strIbmDb2, true) == 0; } }
		public bool StatsIsCreatedDatabase { get { return Bool(cm_strStats, "IsCreatedDatabase", false); } set { Set(cm_strStats, "IsCreatedDatabase", value); } }
		/// <summary>
		/// The statistics section prefixes each key with its DBMS, for example SqlDatabase or
		/// OracleUserID, because one section holds all three products.
		/// </summary>
		public string StatsSqlServerInstance { get { return Str(cm_strStats, "SqlServerInstance"); } }
		public string StatsSqlDatabase { get { return Str(cm_strStats, "SqlDatabase"); } }
		public bool StatsSqlAuthentication { get { return Bool(cm_strStats, "SqlAuthentication", false); } set { Set(cm_strStats, "SqlAuthentication", value); } }
		public string StatsSqlUserID { get { return Str(cm_strStats, "SqlUserID"); } set { Set(cm_strStats, "SqlUserID", value); } }
		public string StatsSqlPassword { get { return Str(cm_strStats, "SqlPassword"); } set { Set(cm_strStats, "SqlPassword", value); } }
		public string StatsOracleServiceName { get { return Str(cm_strStats, "OracleServiceName"); } }
		public string StatsOracleUserID { get { return Str(cm_strStats, "OracleUserID"); } }
		public string StatsOraclePassword { get { return Str(cm_strStats, "OraclePassword"); } set { Set(cm_strStats, "OraclePassword", value); } }
		public string StatsIbmDb2Server { get { return Str(cm_strStats, "IbmDb2Server"); } }
		public string StatsIbmDb2Database { get { return Str(cm_strStats, "IbmDb2Database"); } }
		public string StatsIbmDb2UserID { get { return Str(cm_strStats, "IbmDb2UserID"); } }
		public string StatsIbmDb2Password { get { return Str(cm_strStats, "IbmDb2Password"); } set { Set(cm_strStats, "IbmDb2Password", value); } }
		/// <summary>
		/// Chooses among the prefixed keys the same way DatabaseServer does: Oracle's service name
		/// serves as both server and name, and anything else falls through to SQL Server.
		/// </summary>
		public string StatsDatabaseServer { get { return StatsIsDBMSOracle ? StatsOracleServiceName : StatsIsDBMSIbmDb2 ? StatsIbmDb2Server : StatsSqlServerInstance; } }
		public string StatsDatabaseName { get { return StatsIsDBMSOracle ? StatsOracleServiceName : StatsIsDBMSIbmDb2 ? StatsIbmDb2Database : StatsSqlDatabase; } }
		public string StatsUserID { get { return StatsIsDBMSOracle ? StatsOracleUserID : StatsIsDBMSIbmDb2 ? StatsIbmDb2UserID : StatsSqlUserID; } }
		public string StatsUserPassword { get { return StatsIsDBMSOracle ? StatsOraclePassword : StatsIsDBMSIbmDb2 ? StatsIbmDb2Password : StatsSqlPassword; } }

		/// <summary>
		/// Keys without a public setter are written with Set directly, and the rest go through
		/// their properties. Either way there is one file write per value, starting with the DBMS
		/// name.
		/// </summary>
		public void StatsSetDbmsSqlServer(string strServer, string strDatabase, bool bSqlAuthentication, string strUserID, string strPassword)
		{
			Set(cm_strStats, "DBMS", cm_strSqlServer);
			Set(cm_strStats, "SqlServerInstance", strServer);
			Set(cm_strStats, "SqlDatabase", strDatabase);
			StatsSqlAuthentication = bSqlAuthentication;
			StatsSqlUserID = strUserID;
			StatsSqlPassword = strPassword;
		}

		/// <summary>
		/// Sets the statistics DBMS to Oracle before its keys, as the other setters do.
		/// </summary>
		public void StatsSetDbmsOracle(string strServiceName, string strUserID, string strPassword)
		{
			Set(cm_strStats, "DBMS", cm_strOracle);
			Set(cm_strStats, "OracleServiceName", strServiceName);
			Set(cm_strStats, "OracleUserID", strUserID);
			StatsOraclePassword = strPassword;
		}

		/// <summary>
		/// Same pattern for IBM DB2: the DBMS name is written first, then four keys.
		/// </summary>
		public void StatsSetDbmsIbmDb2(string strServer, string strDatabase, string strUserID, string strPassword)
		{
			Set(cm_strStats, "DBMS", cm_strIbmDb2);
			Set(cm_strStats, "IbmDb2Server", strServer);
			Set(cm_strStats, "IbmDb2Database", strDatabase);
			Set(cm_strStats, "IbmDb2UserID", strUserID);
			StatsIbmDb2Password = strPassword;
		}
		#endregion

		#region Options
		/// <summary>
		/// A missing key gives 30. A non-numeric stored value throws on read.
		/// </summary>
		public int CommandTimeout { get { return Int(cm_strOptions, "CommandTimeout", 30); } set { Set(cm_strOptions, "CommandTimeout", value); } }
		public bool ThrowImmediatelyWhenCantRetry { get { return Bool(cm_strOptions, "ThrowImmediatelyWhenCantRetry", false); } set { Set(cm_strOptions, "ThrowImmediatelyWhenCantRetry", value); } }
		public bool LogDeadLockErrors { get { return Bool(cm_strOptions, "LogDeadLockErrors", false); } }
		public bool AllowMultiAdmin { get { return Bool(cm_strOptions, "AllowMultiAdmin", false); } }
		public bool CacheMultipleStatements { get { return Bool(cm_strOptions, "CacheMultipleStatements", true); } set { Set(cm_strOptions, "CacheMultipleStatements", value); } }
		/// <summary>
		/// Integer options are read as raw numbers, not flags, and default to the value given here
		/// when absent.
		/// </summary>
		public int CachePublishedBatchClass { get { return Int(cm_strOptions, "CachePublishedBatchClass", 1); } }
		public int CheckBatchDB { get { return Int(cm_strOptions, "CheckBatchDB", 0); } }
		public int CleanOnAutorecover { get { return Int(cm_strOptions, "CleanOnAutorecover", 0); } }
		public bool CompactDatabase { get { return Bool(cm_strOptions, "CompactDatabase", false); } }
		public bool DebugBackgroundThread { get { return Bool(cm_strOptions, "DebugBackgroundThread", false); } }
		public bool DeleteDBs { get { return Bool(cm_strOptions, "DeleteDBs", false); } }
		public bool IsModuleTest { get { return Bool(cm_strOptions, "IsModuleTest", false); } set { Set(cm_strOptions, "IsModuleTest", value); } }
		public bool UseBatchCatMth { get { return Bool(cm_strOptions, "UseBatchCatMth", false); } set { Set(cm_strOptions, "UseBatchCatMth", value); } }
		public bool EnableConfigCache { get { return Bool(cm_strOptions, "EnableConfigCache", true); } set { Set(cm_strOptions, "EnableConfigCache", value); } }
		public int UseKcDbLocking { get { return Int(cm_strOptions, "UseKcDbLocking", 0); } }
		public bool DisableSQLImpersonation { get { return Bool(cm_strOptions, "DisableSQLImpersonation", false); } }
		public int KfxDbRetryTime { get { return Int(cm_strOptions, "KfxDbRetryTime", 0); } }
		public bool ProcessSpecificLog { get { return Bool(cm_strOptions, "ProcessSpecificLog", false); } }

		/// <summary>
		/// Sets the text of a top-level element of the settings.
		/// </summary>
		public void ModifyRoot(string elementName, string elementValue)
		{
			// Works like UpdateConfigValue, but directly under the root with no section and no
			// boolean conversion. The whole document is rewritten, and any existing element of
			// that name keeps its place.
			DataElement deRoot = new DataElement();
			deRoot.SetXmlString(ConfigXml);
			DataElement deChild = deRoot.FindChildElementByName(elementName, false);
			if (deChild == null || deChild.IsNull())
				deChild = deRoot.CreateChildElement(elementName);
			deChild.ElementText = elementValue;
			m_strConfigXml = deRoot.GetXmlString(true);
			UpdateConfigFile();
		}

		/// <summary>
		/// A copy of these settings in a file of their own.
		/// </summary>
		public IKfxConfig CreateTempFile(string strPath)
		{
			// Writes the current settings, reloaded first if the store changed, to strPath,
			// overwriting any file already there. The copy is then opened with the password held
			// by this instance.
			System.IO.File.WriteAllText(strPath, ConfigXml);
			return new ConfigInternalUse(strPath, m_strPassword);
		}
		#endregion
	}

	/// <summary>
	/// The settings under the name the database utility and the upgraders use.
	/// </summary>
	public class KfxConfig : DorvolinConfig
	{
		/// <summary>
		/// Both constructors defer to DorvolinConfig, so the parameterless one also uses
		/// ActivationPassword.
		/// </summary>
		public KfxConfig() : base() { }
		public KfxConfig(string strPassword) : base(strPassword) { }
	}
}
