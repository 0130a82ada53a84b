namespace Galtarix.DBLookup
{
	/// <summary>
	/// Resource manager of the look-up's error messages (DBLookupRes.resx).
	/// </summary>
	internal class DBLookupRes : Galtarix.RENLETEC.Error.KfxResourceManager
	{
		public DBLookupRes() : base("Galtarix.DBLookup.DBLookupRes") {}

		internal static string cm_strModuleID = "Galtarix.DBLookup";
	}
}
