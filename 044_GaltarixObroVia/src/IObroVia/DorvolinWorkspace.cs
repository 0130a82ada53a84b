using System;
using System.Collections.Specialized;
using Galtarix.IKfxDb;
using Galtarix.ObroVia;
using Galtarix.RENLETEC.Log;

namespace Galtarix.IObroVia
{
	/// <summary>
	/// The workspace of the data layer: makes the connection of the DBMS that the configuration
	/// names (SQL Server, Oracle or IBM DB2), and logs the errors the connections report.
	/// </summary>
	public class DorvolinWorkspace
	{
		/// <summary>
		/// A connection, not yet open, to the system database of the configured DBMS. The standard
		/// configuration (the product's own instance) has none here: it runs on the XML engine.
		/// </summary>
		public IDorvolinConnection CreateConnection(IDorvolinConfig oConfig)
		{
			DorvolinConfig oDorvolinConfig = (DorvolinConfig)oConfig;
			if (oDorvolinConfig.IsDBMSOracle)
				return new Galtarix.ObroVia.Dbms.Oracle.AcSystemWorkspace().CreateConnection(oConfig);
			if (oDorvolinConfig.IsDBMSIbmDb2)
				return new Galtarix.ObroVia.Dbms.IbmDb2.AcSystemWorkspace().CreateConnection(oConfig);
			if (oDorvolinConfig.IsAscentCaptureInstance)
				return null;
			Galtarix.ObroVia.Dbms.MsSql.ConnectionStringGenerator oGenerator = new Galtarix.ObroVia.Dbms.MsSql.ConnectionStringGenerator(oConfig);
			return new Galtarix.ObroVia.Dbms.MsSql.Connection(oGenerator.ConnectionString, oConfig.CommandTimeout);
		}

		/// <summary>
		/// The sa passwords that installations of a version were given, newest first; the current one
		/// for every version.
		/// </summary>
		public static StringCollection GetOldStandardPwds(ACVersionsEnum eVersion)
		{
			StringCollection oPasswords = new StringCollection();
			oPasswords.Add(DorvolinConfig.MsdePassword);
			return oPasswords;
		}

		/// <summary>
		/// Writes an error line into the suite's error log.
		/// </summary>
		public void LogError(string strSource, int nLine, int nPkg, int nErr1, int nErr2, int nErr3, string strMsg1, string strMsg2, string strMsg3)
		{
			new CaptureLog().LogError(strSource, nLine, nPkg, nErr1, nErr2, nErr3, strMsg1, strMsg2, strMsg3);
		}
	}

	/// <summary>
	/// The system database of an installation.
	/// </summary>
	internal static class ServerDatabase
	{
		internal const string DEFAULT_DB_PATH = "ACSystem";
	}
}
