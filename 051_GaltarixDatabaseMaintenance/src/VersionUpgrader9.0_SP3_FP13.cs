using Galtarix.IKdoLib;

#pragma warning disable 1591

namespace Galtarix.DatabaseMaintenance
{
	/// <summary>
	/// 9.0 SP3 FP13 version upgrader.
	/// </summary>
	/// <remarks>
	/// This class upgrades databases in accordance with the schema in version
	/// 9.0 SP3 FP13. The class name is that of the service pack in which the
	/// changes were made.
	///
	/// - Converted table column data types from char to varchar for Oracle
	/// </remarks>
	internal class VersionUpgrader9_0_SP3_FP13 : VersionUpgrader
	{
		/// <summary>
		/// Ties this upgrader to database version 29 at the SP3_FP13 service pack level.
		/// </summary>
		internal VersionUpgrader9_0_SP3_FP13()
			: base( KfxDatabaseVersion.Version29, KfxServicePackNum.SP3_FP13 )
		{
		}

		protected override void UpgradeTable()
		{
			// The standard upgrade steps run first, so the column conversion below works on an
			// already upgraded schema.
			base.UpgradeTable();
			// Only Oracle databases get the char-to-varchar column conversion; every other DBMS
			// stops after the standard upgrade steps.
			if ( Database.Dbms.DataArchitecture == KfxDbmsType.KFX_DBMS_ORACLE )
			{
				CustomUpgrader changeCustomColumnDataType = new Version10_1.OracleCharToVarCharUpgrader();
				changeCustomColumnDataType.Perform( Database );
			}
		}
	}
}
