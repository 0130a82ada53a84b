using System;

namespace Galtarix.DatabaseMaintenance.Version11_0
{
	/// <summary>
	/// Removes filters whose UserID looks like a GUID and whose ProcessID is above 15000.
	/// </summary>
	internal class BatchFilterUpgrader : CustomUpgrader
	{
		// GUID is 36 characters long
		private const string m_csGUIDFormat = "N'________-____-____-____-____________'";
		protected override void Perform()
		{
			try
			{
				// Delete all invalid user-specific filters that were created by newer client versions (11.0.0)
				Execute("DELETE FROM BatchFilter WHERE UserID LIKE " + m_csGUIDFormat + " AND ProcessID > 15000");
				Execute("DELETE FROM BatchClassFilter WHERE UserID LIKE " + m_csGUIDFormat + " AND ProcessID > 15000");
			}

			catch (Exception ex)
			{
				ExceptionLogger exceptionLogger = new ExceptionLogger();
				exceptionLogger.WriteLog(ex);
			}
		}
	}
}
