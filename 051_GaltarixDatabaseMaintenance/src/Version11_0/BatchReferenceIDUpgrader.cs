/*
 * Fills BatchCatalog.BatchReferenceID from the StatsBatch row that has the same ExternalBatchID.
 * It uses whatever row-limiting syntax the database engine accepts.
 */
using System;

namespace Galtarix.DatabaseMaintenance.Version11_0
{
	internal class BatchReferenceIDUpgrader : CustomUpgrader
	{
		protected override void Perform()
		{
			try
			{
				string sSQLStmt = "";
				// The data architecture picks the SQL dialect. DB2 and Oracle each get their own
				// form, and every other type gets the TOP 1 form.
				Galtarix.IKdoLib.KfxDbmsType enumDataArch = Database.Dbms.GetDataArchitecture();
	
				if (enumDataArch == Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_DB2)
				{
					// FETCH FIRST ROW ONLY keeps the subquery to one value even when several
					// StatsBatch rows share an ExternalBatchID.
					sSQLStmt = @"UPDATE BatchCatalog SET BatchCatalog.BatchReferenceID = 
						(SELECT StatsBatch.BatchReferenceID FROM StatsBatch WHERE BatchCatalog.ExternalBatchID = StatsBatch.ExternalBatchID 
						FETCH FIRST ROW ONLY)";

				}
				else if (enumDataArch == Galtarix.IKdoLib.KfxDbmsType.KFXDBMS_TYPE_ORACLE)
				{
					// ROWNUM < 2 plays the same role for Oracle.
					sSQLStmt = @"UPDATE BatchCatalog SET BatchCatalog.BatchReferenceID = 
						(SELECT StatsBatch.BatchReferenceID FROM StatsBatch WHERE BatchCatalog.ExternalBatchID = StatsBatch.ExternalBatchID 
						AND ROWNUM < 2)";
				}
				else
				{
					sSQLStmt = @"UPDATE BatchCatalog SET BatchCatalog.BatchReferenceID = 
						(SELECT TOP 1 StatsBatch.BatchReferenceID FROM StatsBatch WHERE BatchCatalog.ExternalBatchID = StatsBatch.ExternalBatchID)";
				}

				// The UPDATE has no WHERE clause. Every BatchCatalog row is set, and rows with no
				// matching StatsBatch row get NULL.
				Execute(sSQLStmt);
			}

			catch (Exception ex)
			{
				ExceptionLogger exceptionLogger = new ExceptionLogger();
				exceptionLogger.WriteLog(ex);
			}
		}
	}
}
