using Galtarix.RENLETEC.Error;

namespace Galtarix.ACService.Utility
{
	/// <summary>
	/// Resource manager bound to the "Galtarix.ACService.Utility.ACSvcUtlRes" resource name.
	/// </summary>
	public class ACSvcUtlRes : KfxResourceManager
	{
		public ACSvcUtlRes() : base("Galtarix.ACService.Utility.ACSvcUtlRes")
		{
		}
	}
}
