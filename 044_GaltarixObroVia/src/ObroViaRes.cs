using Galtarix.RENLETEC.Error;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// Resource manager for the messages of the XML database engine.
	/// </summary>
	internal class ObroViaRes : KfxResourceManager
	{
		public ObroViaRes()
			: base("Galtarix.ObroVia.ObroViaRes")
		{ }

		internal const int ERR_KDB_SYNTAX_ERROR = 100;
		internal const int ERR_KDB_NO_TABLE = 101;
		internal const int ERR_KDB_NO_VALUE = 102;
		internal const int ERR_KDB_VALUE_COUNT = 103;
		internal const int ERR_KDB_INSERT_FAILED = 104;
		internal const int ERR_KDB_NO_COLUMN = 105;
		internal const int ERR_KDB_DEFINITION_FAILED = 106;
	}
}
