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
	}
}
