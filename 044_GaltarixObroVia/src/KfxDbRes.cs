using Galtarix.RENLETEC.Error;

namespace Galtarix.ObroVia
{
	/// <summary>
	/// Resource manager for the messages of this module.
	/// </summary>
	internal class KfxDbRes : KfxResourceManager
	{
        /// <summary>
        /// Initializes a new instance of the <see cref="KfxDbRes"/> class.
        /// </summary>
        public KfxDbRes()
            : base("Galtarix.KfxDb.KfxDbRes")
        { }
		internal static string cm_strModuleID = "KfxDb";

		internal enum KfxDbExceptionsEnum
		{
			/// <summary>
			/// Exception codes start at 100; SyntaxErrorInSqlStatement follows as 101.
			/// </summary>
			UnsupportDbVersionForThisOperation = 100,
			SyntaxErrorInSqlStatement
		}
	}
}
