/*
 * Rebuilds the buffer function definitions for five statistics tables. The first four are rebuilt
 * only on Oracle, and StatsAdministrative is rebuilt on every database type.
 */
using System;

namespace Galtarix.DatabaseMaintenance.Version11_0
{
	/// <summary>
	/// Class responsible for upgrading the database stats audit stored procedures
	/// </summary> 
	internal class StatsProcUpgrader : CustomUpgrader
	{
		/// <summary>
		/// This array and m_arrDbmsTypes are parallel arrays and must keep the same length and
		/// order. Entry i of one applies to entry i of the other.
		/// </summary>
		private readonly string[] m_arrTableNames = new string[]{"StatsBatch", "StatsBatchModule", "StatsFormType", "StatsModuleLaunch", "StatsAdministrative"};
		/// <summary>
		/// An entry of -1 means the table is rebuilt on every engine, while an Oracle value limits
		/// the table to Oracle. On SQL Server, only StatsAdministrative is rebuilt.
		/// </summary>
		private readonly int[] m_arrDbmsTypes = new int[] { (int)Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_ORACLE, (int)Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_ORACLE, (int)Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_ORACLE, (int)Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_ORACLE, -1 };

		// -- Database updater abstracts
		protected override void Perform()
		{
			Galtarix.IKdoLib.KfxDbms oDbms = Database.Dbms;
			Galtarix.IKdoLib.KfxSchema oSchema = Database.Schema;
			Galtarix.IKdoLib.KfxDbmsType archType = oDbms.GetDataArchitecture();

			try
			{
				for (int i = 0; i < m_arrTableNames.Length; i++)
				{
					int tableType = m_arrDbmsTypes[i];
					string strTableName = m_arrTableNames[i];

					// The table object is looked up even for entries that are later skipped.
					Galtarix.IKdoLib.KfxTable table = oSchema.Table[strTableName];
					if (-1 != tableType)
					{
						if (Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_ORACLE == archType)
						{
							// Format and execute the procedure definition
							string strCommand = oDbms.GetBufferFunctionDefinition(table);
							// The DBMS object builds the definition text for the table, and this
							// line runs it as one statement.
							Execute(strCommand);
						}
						else
						{
							// A non-Oracle engine skips this table and goes on to the next index.
							continue;
						}
					}
					else  // do it for all dbms types
					{
						string strCommand = oDbms.GetBufferFunctionDefinition(table);
						Execute(strCommand);
					}
				}
			}
			catch (Exception ex)
			{
				// One try block covers the loop, so a failure on one table also skips every table
				// after it.
				ExceptionLogger exceptionLogger = new ExceptionLogger();
				exceptionLogger.WriteLog(ex);
			}
		}
	}
}
