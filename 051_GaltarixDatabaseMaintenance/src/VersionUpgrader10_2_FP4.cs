using Galtarix.IKdoLib;

namespace Galtarix.DatabaseMaintenance
{
	class VersionUpgrader10_2_FP4 : VersionUpgrader
	{
		/// <summary>
		/// Targets database version 10.2.2 at service pack FP4.
		/// </summary>
		internal VersionUpgrader10_2_FP4()
			: base(KfxDatabaseVersion.v10_2_2, KfxServicePackNum.v10_2_FP4)
		{
		}

		/// <summary>
		/// SQL LIKE pattern: each underscore matches exactly one character, so only 36-character
		/// values with hyphens in the GUID positions match. The N prefix makes it a Unicode
		/// literal.
		/// </summary>
		private const string m_csGUIDFormat = "N'________-____-____-____-____________'";

		protected override void UpgradeData()
		{
			// Call the base class first because that takes care of any changes that were necessary
			// due to upgrades at the Service Pack level.
			base.UpgradeData();
			
			// Delete the batch filters and batch class filters whose UserID has the shape of a GUID
			// and whose ProcessID is above 15000.
			try
			{
			    ((IKdoDatabase)Database).Execute($"DELETE FROM BatchFilter WHERE UserID LIKE {m_csGUIDFormat} AND ProcessID > 15000", true);
				((IKdoDatabase)Database).Execute($"DELETE FROM BatchClassFilter WHERE UserID LIKE {m_csGUIDFormat} AND ProcessID > 15000", true);
			}
			catch
			{
				// Failures are not fatal for the running process.
			}
		}
	}
}
