/*
 * Adds nine new statistics audit keys and leaves every existing key as it is. Each key gets one
 * engine-specific INSERT ... SELECT that inserts nothing when the ID is already present, so the
 * upgrade can run more than once.
 */
using System;
using System.Collections.Generic;

namespace Galtarix.DatabaseMaintenance.Version11_1
{
	/// <summary>
	/// None of these keys are part of the 11.0 key list, so this class only adds to it.
	/// </summary>
	internal class StatsAuditKeyUpgrader : CustomUpgrader
	{
		//For this upgrade, the existing statistics audit keys will be kept, only new ones will be added
		//Since we didn't use to add new keys in DB update, all existing audit keys contains value below as text
		private Dictionary<int, string> m_oLstUpdateVals = new Dictionary<int, string>()
		{
			{ 120,  "batch class: disabled" },
			{ 217,  "user: enable account lockout" },
			{ 218,  "user: disable account lockout" },
			{ 219,  "user: account lockout threshold changed" },
			{ 220,  "user: account lockout duration changed" },
			{ 221,  "user: locked" },
			{ 222,  "user: unlocked by the system" },
			{ 223,  "user: unlocked by the operator" },
			{ 1005, "user: password changed" }
		};

		// -- Database updater abstracts
		protected override void Perform()
		{
			try
			{
				foreach (KeyValuePair<int, string> keyValue in m_oLstUpdateVals)
				{
					// FormatValue turns each value into a literal for the column it belongs to.
					// That is why the text is not quoted by hand here, unlike in the 11.0 insert.
					string strKey = Database.FormatValue("StatsAuditKey", "AuditKeyID", keyValue.Key);
					string strVal = Database.FormatValue("StatsAuditKey", "AuditText", keyValue.Value);

					string insertCmd;
					// Every engine needs a single-row source for the SELECT. SQL Server accepts a
					// SELECT with no FROM, Oracle uses dual, and DB2 uses a VALUES row.
					switch (Database.Dbms.GetDataArchitecture())
					{
						case Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_SQLSERVER:
							{
								// The literal for the key is used twice, once as the inserted
								// value and once in NOT EXISTS. For example, if ID 120 already
								// exists, the SELECT returns no rows and nothing is inserted.
								insertCmd = string.Format(@"INSERT INTO StatsAuditKey(AuditKeyID, AuditText) SELECT {0},{1} WHERE NOT EXISTS(SELECT * FROM StatsAuditKey WHERE AuditKeyID={0})", strKey, strVal);
							}
							break;
						case Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_ORACLE:
							{
								insertCmd = string.Format(@"INSERT INTO StatsAuditKey(AuditKeyID, AuditText) SELECT {0},{1} FROM dual WHERE NOT EXISTS(SELECT * FROM StatsAuditKey WHERE AuditKeyID={0})", strKey, strVal);
							}
							break;
						case Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_DB2:
							{
								insertCmd = string.Format(@"INSERT INTO StatsAuditKey(AuditKeyID, AuditText) SELECT {0},{1} FROM (VALUES (1)) WHERE NOT EXISTS(SELECT * FROM StatsAuditKey WHERE AuditKeyID={0})", strKey, strVal);
							}
							break;
						default:
							// Any other engine gets an empty command, and the check below skips it
							// without raising an error.
							insertCmd = string.Empty;
							break;
					}
					if (!string.IsNullOrEmpty(insertCmd))
					{
						Execute(insertCmd);
					}
				}

				// Commits all inserts at once. If any insert fails, the flush is skipped because
				// control jumps to the catch block.
				Database.FlushTransactionCache();
			}
			catch (Exception ex)
			{
				ExceptionLogger exceptionLogger = new ExceptionLogger();
				exceptionLogger.WriteLog(ex);
			}
		}
	}
}
